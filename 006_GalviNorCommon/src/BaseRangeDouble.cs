using System;
using System.Collections.Generic;

namespace GalviNor.Common
{
    /// <summary>
    /// A value held as a range from Lower to Upper; the range is fixed when both are equal.
    /// </summary>
    public abstract class BaseRangeDouble<T> : ICloneable
    {
        #region Public properties
        public T Lower { get; set; }
        public T Upper { get; set; }
        #endregion Public properties

        #region Public methods
        public bool IsFixed()
        {
            return EqualityComparer<T>.Default.Equals(Lower, Upper);
        }

        public object Clone()
        {
            return MemberwiseClone();
        }
        #endregion Public methods
    }

    public class RangeDouble : BaseRangeDouble<double>
    {
    }

    public class RangeNullableDouble : BaseRangeDouble<double?>
    {
    }
}
