using System;
using System.Globalization;

namespace GalviNor.Common
{
    /// <summary>
    /// A number as Multiplicator × 10^exponent, written "1.235E6" (the form the scientific text
    /// boxes accept). Built from a double the multiplicator lies in [1, 10).
    /// </summary>
    public class ExponentialNumber
    {
        #region Private fields
        private readonly int _Exponent;
        #endregion Private fields

        #region Public properties
        public double Multiplicator { get; set; }
        #endregion Public properties

        #region Constructors
        public ExponentialNumber(double value)
        {
            Multiplicator = value;
            if (value == 0 || double.IsNaN(value) || double.IsInfinity(value))
                return;

            _Exponent = (int)Math.Floor(Math.Log10(Math.Abs(value)));
            // Log10 can miss by one near powers of ten.
            if (Math.Abs(Scale(value, -_Exponent)) >= 10)
                _Exponent++;
            else if (Math.Abs(Scale(value, -_Exponent)) < 1)
                _Exponent--;
            Multiplicator = Scale(value, -_Exponent);
        }

        /// <summary>
        /// Text that does not parse gives NaN.
        /// </summary>
        public ExponentialNumber(string text)
        {
            string[] parts = text.Split('E', 'e');
            Multiplicator = double.TryParse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture, out double multiplicator) ? multiplicator : double.NaN;
            if (parts.Length > 1 && !int.TryParse(parts[1], NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out _Exponent))
                Multiplicator = double.NaN;
        }
        #endregion Constructors

        #region Public methods
        public double ToDouble()
        {
            return Scale(Multiplicator, _Exponent);
        }

        /// <summary>
        /// A caller that rounds the multiplicator may carry it up to 10 (9.99999 to 4 digits):
        /// it is written 1E(exponent + 1), so the multiplicator stays in [1, 10).
        /// </summary>
        public override string ToString()
        {
            var carry = Math.Abs(Multiplicator) >= 10 ? 1 : 0;
            return Scale(Multiplicator, -carry).ToString(CultureInfo.InvariantCulture) + "E" + (_Exponent + carry).ToString(CultureInfo.InvariantCulture);
        }
        #endregion Public methods

        #region Private methods
        // Multiplies or divides by an exact power of ten, so the result is correctly rounded.
        private static double Scale(double value, int exponent)
        {
            return exponent >= 0 ? value * Math.Pow(10, exponent) : value / Math.Pow(10, -exponent);
        }
        #endregion Private methods
    }
}
