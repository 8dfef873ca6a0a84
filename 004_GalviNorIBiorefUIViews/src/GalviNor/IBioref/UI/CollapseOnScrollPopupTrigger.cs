/*
 * Closes the attached popup whenever a scroll viewer above it scrolls, then runs the trigger's
 * actions. Subscription waits for the popup's Loaded event. At that point the code walks up the
 * visual tree, hooks ScrollChanged on every ScrollViewer ancestor it finds, and keeps the popup in
 * a field for the handler to close.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Interactivity;
using System.Windows.Media;

namespace GalviNor.IBioref.UI
{
    internal class CollapseOnScrollPopupTrigger : TriggerBase<Popup>
    {
        #region Fields
        private Popup _TriggerOwner;
        #endregion

        #region Protected Methods
        protected override void OnAttached()
        {
            AssociatedObject.Loaded += AssociatedObject_Loaded;
        }
        #endregion


        #region Internal Methods
        private void AssociatedObject_Loaded(object sender, RoutedEventArgs e)
        {
            _TriggerOwner = sender as Popup;

            IEnumerable<ScrollViewer> scrollViewers = GetFirstScrollViewersParent();
            foreach (var scrollViewer in scrollViewers)
            {
                scrollViewer.ScrollChanged += scrollViewer_ScrollChanged;
            }
        }

        void scrollViewer_ScrollChanged(object sender, ScrollChangedEventArgs e)
        {
            if (_TriggerOwner.IsOpen)
            {
                _TriggerOwner.IsOpen = false;
            }

            // Actions run on every scroll change, even when the popup was already closed, with the
            // scrolled element as the parameter.
            this.InvokeActions(e.OriginalSource);
        }

        /// <summary>
        /// Lazily yields each ScrollViewer ancestor, nearest first, stopping when GetParent returns
        /// null at the root.
        /// </summary>
        private IEnumerable<ScrollViewer> GetFirstScrollViewersParent()
        {
            DependencyObject element = AssociatedObject;

            while (element != null)
            {
                if (element is ScrollViewer)
                {
                    yield return element as ScrollViewer;
                }
                element = VisualTreeHelper.GetParent(element);
            }
        }

        #endregion
    }
}
