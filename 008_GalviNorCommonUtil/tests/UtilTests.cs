/*
 * Tests the Util number helpers: scientific formatting for each display rule, and rounding and
 * comparing to a given number of decimals.
 */
using GalviNor.Common.Enum;
using Xunit;

namespace GalviNor.Common.Util.Tests
{
    public class UtilTests
    {
        /// <summary>
        /// General switches to E notation for large and small values, with three decimals in the
        /// multiplicator. Monetary keeps two decimals until a value is large, and Temperature keeps
        /// one. Zero gives "0" and NaN gives an empty string.
        /// </summary>
        [Theory]
        [InlineData(ScientificDisplayRules.General, 1234567, "1.235E6")]
        [InlineData(ScientificDisplayRules.General, 1234.56, "1234.6")]
        [InlineData(ScientificDisplayRules.General, 0.00012346, "1.235E-4")]
        [InlineData(ScientificDisplayRules.Monetary, 1234.5, "1234.50")]
        [InlineData(ScientificDisplayRules.Monetary, 2500000000, "2.5E9")]
        [InlineData(ScientificDisplayRules.Temperature, 20, "20.0")]
        [InlineData(ScientificDisplayRules.General, 0, "0")]
        [InlineData(ScientificDisplayRules.General, double.NaN, "")]
        public void FormatTextToScientistNotation_FollowsTheDisplayRule(ScientificDisplayRules rule, double value, string expected)
        {
            Assert.Equal(expected, Util.FormatTextToScientistNotation(rule, value));
        }

        [Fact]
        public void AlmostEquals_ComparesToTheGivenDecimals()
        {
            // At 2 decimals a difference of 0.005 counts as equal, but 0.02 does not.
            Assert.True(Util.AlmostEquals(1.234, 1.239, 2));
            Assert.False(Util.AlmostEquals(1.23, 1.25, 2));
            // 0.1 + 0.2 is not exactly 0.3 in binary, so this passes only through the default
            // tolerance; 1e-9 against 0 shows that tolerance is below 1e-9.
            Assert.True(Util.AlmostEquals(0.1 + 0.2, 0.3));
            Assert.False(Util.AlmostEquals(1e-9, 0));
        }

        [Fact]
        public void RoundDownAndRoundUp_KeepAValueThatHasTheGivenDecimals()
        {
            // A value that already has the given decimals comes back unchanged instead of moving a
            // step down or up.
            Assert.Equal(1.15, Util.RoundDown(1.15, 2));
            Assert.Equal(1.1, Util.RoundUp(1.1, 2));
        }
    }
}
