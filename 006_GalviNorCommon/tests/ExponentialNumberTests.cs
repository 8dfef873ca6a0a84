using Xunit;

namespace GalviNor.Common.Tests
{
    public class ExponentialNumberTests
    {
        [Theory]
        [InlineData("1.5E-3", 0.0015)]
        [InlineData("-2.25E6", -2250000)]
        [InlineData("7", 7)]
        public void FromText_ToDouble(string text, double expected)
        {
            Assert.Equal(expected, new ExponentialNumber(text).ToDouble());
        }

        [Theory]
        [InlineData(1234567, 1.234567, "1.234567E6")]
        [InlineData(0.0005, 5, "5E-4")]
        [InlineData(1000, 1, "1E3")]
        public void FromDouble_ToText(double value, double multiplicator, string expected)
        {
            var number = new ExponentialNumber(value);

            Assert.Equal(multiplicator, number.Multiplicator);
            Assert.Equal(expected, number.ToString());
            Assert.Equal(value, new ExponentialNumber(number.ToString()).ToDouble());
        }
    }
}
