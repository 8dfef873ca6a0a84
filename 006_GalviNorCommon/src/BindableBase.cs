/*
 * Base for objects that notify listeners of property changes. Subclasses raise events through
 * RaisePropertyChanged, and AreEquals compares two values with the type's default equality
 * comparer.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using GalviNor.Common.Extensions;

namespace GalviNor.Common
{
    /// <summary>
    /// Change notification base: every event carries the old and new values in a
    /// PropertyChangedExtendedEventArgs.
    /// </summary>
    public abstract class BindableBase : INotifyPropertyChanged
    {
        #region Events
        public event PropertyChangedEventHandler PropertyChanged;
        #endregion Events

        #region Protected methods
        /// <summary>
        /// With CallerMemberName the name defaults to the calling member; the old and new values
        /// stay null unless they are passed.
        /// </summary>
        protected void RaisePropertyChanged([CallerMemberName] string propertyName = null, object oldValue = null, object newValue = null)
        {
            // The null-conditional call does nothing when no handler is subscribed.
            PropertyChanged?.Invoke(this, new PropertyChangedExtendedEventArgs(propertyName, oldValue, newValue));
        }

        protected bool AreEquals<T>(T first, T second)
        {
            return EqualityComparer<T>.Default.Equals(first, second);
        }
        #endregion Protected methods
    }
}
