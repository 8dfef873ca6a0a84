/*
 * Defines a chart series as a cloneable, XML-serializable collection of Point values that also
 * carries a unit type, a stored Y range, scaled Y bounds and a flag for needing a second Y axis.
 */
using System;
using System.Collections.Generic;

namespace GalviNor.Common.Charting
{
    public interface ISerie : ICollection<Point>, ICloneable, ISerializableObject
    {
        #region Public methods
        double GetScaledMinimumY();
        double GetScaledMaximumY();
        #endregion Public methods

        #region Public properties
        bool IsSecondYAxisRequired { get; set; }
        string UnitType { get; set; }
        double MinimumY { get; set; }
        double MaximumY { get; set; }
        #endregion Public properties
    }
}
