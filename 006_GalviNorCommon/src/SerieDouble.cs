using System.Collections.Generic;

namespace GalviNor.Common
{
    /// <summary>
    /// A value held as a list of doubles; one item means a fixed value.
    /// </summary>
    public class SerieDouble
    {
        #region Public properties
        public List<double> Serie { get; } = new List<double>();
        #endregion Public properties
    }

    public class SerieNullableDouble
    {
        #region Public properties
        public List<double?> Serie { get; } = new List<double?>();
        #endregion Public properties
    }
}
