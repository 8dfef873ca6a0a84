/*
 * Tests ExponentialNumber parsing, normalisation of a double to a multiplicator in [1, 10), text
 * output, and the round trip between double and text.
 */
using Xunit;

namespace GalviNor.Common.Tests
{
    public class ExponentialNumberTests
    {
        [Theory]
        [InlineData("1.5E-3", 0.0015)]
        [InlineData("7", 7)]
        public void FromText_ToDouble(string text, double expected)
        {
            Assert.Equal(expected, new ExponentialNumber(text).ToDouble());
        }

        [Theory]
        [InlineData(1234567, 1.234567, "1.234567E6")]
        [InlineData(0.0005, 5, "5E-4")]
        public void FromDouble_ToText(double value, double multiplicator, string expected)
        {
            var number = new ExponentialNumber(value);

            // For 0.0005 the exponent is -4, so the test expects the multiplicator to be exactly 5
            // and the text to be "5E-4".
            Assert.Equal(multiplicator, number.Multiplicator);
            Assert.Equal(expected, number.ToString());
            // The text written by ToString must parse back to the same double.
            Assert.Equal(value, new ExponentialNumber(number.ToString()).ToDouble());
        }

        [Fact]
        public void ToText_AMultiplicatorRoundedUpToTen_CarriesIntoTheExponent()
        {
            // 9999999 has exponent 6. Forcing the multiplicator to 10 makes ToString carry into
            // the exponent and write "1E7".
            var number = new ExponentialNumber(9999999) { Multiplicator = 10 };

            Assert.Equal("1E7", number.ToString());
        }
    }
}
