/*
 * Checks that a color written as #AARRGGBB text parses back to the same ARGB value.
 */
using System.Drawing;
using GalviNor.Common.Extensions;
using Xunit;

namespace GalviNor.Common.Tests
{
    public class ColorExtensionsTests
    {
        [Fact]
        public void Color_ToHexadecimal_AndBack()
        {
            Color red = Color.FromArgb(255, 255, 0, 0);

            Assert.Equal("#FFFF0000", red.ToHexadecimal());
            Assert.Equal(red.ToArgb(), ColorExtensions.ToColor("#FFFF0000").ToArgb());
        }
    }
}
