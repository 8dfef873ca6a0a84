/*
 * Converts a System.Drawing.Color to an #AARRGGBB hex string and back.
 */
using System;
using System.Drawing;
using System.Globalization;

namespace GalviNor.Common.Extensions
{
    public static class ColorExtensions
    {
        public static string ToHexadecimal(this Color color)
        {
            return $"#{color.A:X2}{color.R:X2}{color.G:X2}{color.B:X2}";
        }
        public static Color ToColor(string hexadecimal)
        {
            // Removes every '#' and parses the rest as hex; "FF336699" gives alpha FF, but
            // "336699" gives alpha 0.
            return Color.FromArgb(int.Parse(hexadecimal.Replace("#", ""), NumberStyles.AllowHexSpecifier));
        }
    }
}
