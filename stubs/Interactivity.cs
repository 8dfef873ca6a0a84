// Stand-in for System.Windows.Interactivity (XAML triggers; no registry serves it), with only
// the types and members that part 004 uses.
using System.Windows;

namespace System.Windows.Interactivity
{
    /// <summary>
    /// Trigger attached to an object of type T.
    /// </summary>
    public abstract class TriggerBase<T> : DependencyObject
        where T : DependencyObject
    {
        protected T AssociatedObject { get; private set; }

        public void Attach(DependencyObject dependencyObject)
        {
            AssociatedObject = (T)dependencyObject;
            OnAttached();
        }

        protected virtual void OnAttached()
        {
        }

        /// <summary>
        /// This stand-in has no trigger actions, so there is nothing to run.
        /// </summary>
        protected void InvokeActions(object parameter)
        {
        }
    }
}
