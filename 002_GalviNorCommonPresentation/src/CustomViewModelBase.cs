using System;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Threading;
using GalviNor.Common.Extensions;
using GalviNor.Common.UI;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// ViewModel base.
    /// </summary>
    public class CustomViewModelBase : UIBindableBase
    {
        #region Private members

        private readonly Dispatcher _Dispatcher;

        #endregion

        #region Implementation of overridden properties

        /// <summary>Gets a value indicating whether to throw an exception when our property is not defined.</summary>
        protected virtual bool ThrowOnInvalidPropertyName { get; private set; }

        #endregion
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="CustomViewModelBase"/> class.
        /// </summary>
        public CustomViewModelBase()
        {
            // Captured at construction: the application dispatcher when one exists, else the
            // constructing thread's dispatcher, so without an application the "UI" thread is
            // whichever thread built this object.
            _Dispatcher = Application.Current != null ? Application.Current.Dispatcher : Dispatcher.CurrentDispatcher;
        }

        #endregion

        #region Implementation of method
        /// <summary>
        /// Notifies listeners that a bindable property value has changed.
        /// </summary>
        /// <typeparam name="T">Type of property.</typeparam>
        /// <param name="propertyExpression">Expression tree containing the property definition.</param>
        /// <param name="oldValue">The old value.</param>
        /// <param name="newValue">The new value.</param>
        /// <param name="broadcast">true to broadcast this notification to the other ViewModels without listening to the specified property; otherwise, false.</param>
        protected void RaisePropertyChanged<T>(Expression<Func<T>> propertyExpression, T oldValue, T newValue, bool broadcast)
        {
            // Expressions that are not a plain member access yield a null name; with the event
            // pattern a null name means every property changed.
            var memberExpression = propertyExpression.Body as MemberExpression;

            var propertyName = memberExpression?.Member.Name;

            RaisePropertyChanged(propertyName, oldValue, newValue);
        }

        /// <summary>
        /// Notifies listeners that a bindable property value has changed.
        /// </summary>
        /// <param name="propertyExpression">Expression tree containing the property definition.</param>
        /// <param name="oldValue">The old value.</param>
        /// <param name="newValue">The new value.</param>
        protected void RaisePropertyChanged(Expression<Func<object>> propertyExpression, object oldValue, object newValue)
        {
            string propertyName = (propertyExpression.Body as MemberExpression)?.Member.Name;

            RaisePropertyChanged(propertyName, oldValue, newValue);
        }

        /// <summary>
        /// Notifies listeners that a bindable property value has changed.
        /// </summary>
        /// <typeparam name="T">Type of property.</typeparam>
        /// <param name="propertyExpression">Expression tree containing the property definition.</param>
        protected void RaisePropertyChanged<T>(Expression<Func<T>> propertyExpression)
        {
            var memberExpression = propertyExpression.Body as MemberExpression;

            var propertyName = memberExpression?.Member.Name;

            RaisePropertyChanged(propertyName, null, null);
        }

        /// <summary>
        ///     Raises the property changed forced on UI.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        public void RaisePropertyChangedForcedOnUI(string propertyName)
        {
            // Invoke is synchronous: the caller blocks until the UI thread has raised the event,
            // so calling it from that thread while it waits on this one deadlocks.
            _Dispatcher.Invoke(new Action(() => RaisePropertyChanged(propertyName, null, null)));
        }


        /// <summary>
        ///     Raises the property changed forced on UI.
        /// </summary>
        /// <param name="propertyExpression">Expression tree containing the property definition.</param>
        protected void RaisePropertyChangedForcedOnUI<T>(Expression<Func<T>> propertyExpression)
        {
            string propertyName = (propertyExpression.Body as MemberExpression)?.Member.Name;

            _Dispatcher.Invoke(new Action(() => RaisePropertyChanged(propertyName, null, null)));
        }

        /// <summary>
        /// Sets the given PropertyChange value to the corresponding value within concrete object.
        /// </summary>
        /// <param name="concreteObject">The concrete object</param>
        /// <param name="newValue">The new value to set.</param>
        /// <param name="propertyName">The name of the property to fetch.</param>
        /// <param name="forcedOnUI">If true, RaisePropertyChanged will be raised on the dispatcher thread.</param>
        protected void SetValueAndRaisePropertyChanged(object concreteObject, object newValue, [CallerMemberName]string propertyName = null, bool forcedOnUI = false)
        {
            if (propertyName == null)
                throw new ArgumentNullException("propertyName");

            
            // Looks up a public property of the same name on the wrapped object; if there is none
            // or it is read-only, the call does nothing and raises nothing.
            var concreteObjectProperty = concreteObject.GetType().GetProperty(propertyName);

            if (concreteObjectProperty == null || !concreteObjectProperty.CanWrite)
                return;

            object oldValue = concreteObjectProperty.GetValue(concreteObject);

            // Object.Equals on boxed values, so 1 and 1.0 of different types differ and two NaN
            // doubles count as equal.
            if (Equals(oldValue, newValue))
                return;

            concreteObjectProperty.SetValue(concreteObject, newValue);
            
            if (forcedOnUI)
                RaisePropertyChangedForcedOnUI(propertyName, oldValue, newValue);
            else
                RaisePropertyChanged(propertyName, oldValue, newValue);
        }
        
        /// <summary>
        /// Sets the given field to the new value and raises the property changed when the value differs.
        /// </summary>
        /// <typeparam name="T">Type of the field.</typeparam>
        /// <param name="field">The backing field to set.</param>
        /// <param name="oldValue">The old value.</param>
        /// <param name="newValue">The new value.</param>
        /// <param name="propertyName">Name of caller member.</param>
        /// <param name="forcedOnUI">If true, RaisePropertyChanged will be raised on the dispatcher thread.</param>
        protected void SetFieldAndRaisePropertyChanged<T>(ref T field, T oldValue, T newValue, [CallerMemberName]string propertyName = null, bool forcedOnUI = false)
        {
            if (propertyName == null)
                throw new ArgumentNullException("propertyName");
            
            // Compares the values the caller passes, not the field itself, so a stale oldValue can
            // skip or force the write.
            if (Equals(oldValue, newValue))
                return;
                
            field = newValue;
            
            if (forcedOnUI)
                RaisePropertyChangedForcedOnUI(propertyName, oldValue, newValue);
            else
                RaisePropertyChanged(propertyName, oldValue, newValue);
        }
        #endregion

        #region Overridden method

        /// <summary>Verifies that the property name matches a public instance property on this object.</summary>
        /// <param name="propertyName">The name of the property to verify.</param>
        protected virtual void VerifyPropertyName(string propertyName)
        {
            // Verify that the property name matches a real,  
            // public, instance property on this object.
            if (TypeDescriptor.GetProperties(this)[propertyName] == null)
            {
                var msg = "Invalid property name: " + propertyName;
                // An unknown name never throws unless a subclass overrides the flag; otherwise the
                // message is built and dropped.
                if (ThrowOnInvalidPropertyName)
                    throw new Exception(msg);
            }
        }
        #endregion
    }
}
