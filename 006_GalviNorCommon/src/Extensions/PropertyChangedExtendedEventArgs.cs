using System.ComponentModel;

namespace GalviNor.Common.Extensions
{
    /// <summary>
    /// PropertyChangedEventArgs that also carries the old and new values (null when not given).
    /// </summary>
    public class PropertyChangedExtendedEventArgs : PropertyChangedEventArgs
    {
        #region Public properties
        public object OldValue { get; }
        public object NewValue { get; }
        #endregion Public properties

        #region Constructors
        public PropertyChangedExtendedEventArgs(string propertyName, object oldValue, object newValue) : base(propertyName)
        {
            OldValue = oldValue;
            NewValue = newValue;
        }
        #endregion Constructors
    }
}
