/*
 * Scrolls horizontally to match a bindable CurrentValue, and passes every unhandled mouse wheel to
 * its parent instead of scrolling itself. A change to the dependency property calls
 * ScrollToHorizontalOffset. The wheel handler marks the preview event handled and raises a
 * MouseWheel copy on the logical parent, falling back to the visual parent.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace GalviNor.IBioref.UI
{
    public class CustomScrollViewer : ScrollViewer
    {
        #region Fields/Properties
        public double CurrentValue
        {
            get
            {
                return (double)GetValue(CurrentValueProperty);
            }

            set
            {
                SetValue(CurrentValueProperty, value);
            }
        }
        #endregion

        

        #region Constructor
        public CustomScrollViewer()
        {
            PreviewMouseWheel += OnPreviewMouseWheel;
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Fires only when the value actually changes, so setting the same value again does not
        /// scroll again.
        /// </summary>
        private static void CurrentValueChangedCallBack(
           DependencyObject property, DependencyPropertyChangedEventArgs args)
        {
            var owner = (CustomScrollViewer)property;
            var newValue = (double)args.NewValue;
            owner.ScrollToHorizontalOffset(newValue);
        }
        private void OnPreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            if (!(sender is ScrollViewer) || e.Handled)
            {
                return;
            }

            // Handling the preview stops this viewer from scrolling. The copy goes to the parent
            // as a bubbling MouseWheel, so scrolling happens in ancestors instead.
            e.Handled = true;
            var eventArg = new MouseWheelEventArgs(e.MouseDevice, e.Timestamp, e.Delta);
            eventArg.RoutedEvent = MouseWheelEvent;
            eventArg.Source = sender;
            var parent = ((Control)sender).Parent as UIElement ?? VisualTreeHelper.GetParent((Control)sender) as UIElement;
            if (parent != null)
            {
                parent.RaiseEvent(eventArg);
            }
        } 
        #endregion        
       
        #region Static(Class Properties)       

        /// <summary>
        /// The default is double.MinValue.
        /// </summary>
        public static readonly DependencyProperty CurrentValueProperty =
           DependencyProperty.Register("CurrentValue", typeof(double), typeof(CustomScrollViewer),
               new UIPropertyMetadata(double.MinValue, new PropertyChangedCallback(CurrentValueChangedCallBack)));
        #endregion
    }
}
