namespace GalviNor.Common.Util
{
    /// <summary>
    /// The constants class
    /// </summary>
    public class Constants
    {
        /// <summary>
        /// The null value used for csv importation
        /// </summary>
        public const decimal NaN = decimal.MaxValue;

        /// <summary>
        /// The threshold used for float value. Two same float can be not equal if they are not rounded the same way
        /// </summary>
        public const decimal THRESHOLD = decimal.MinValue;
    }
}
