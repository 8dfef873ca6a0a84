/*
 * Scrolls itself until it reaches a vertical edge, then hands the wheel event to its logical or
 * visual parent so outer containers keep scrolling.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace GalviNor.IBioref.UI
{
    public class InnerScrollViewer : ScrollViewer
    {
        #region Constructor
        public InnerScrollViewer()
        {
            PreviewMouseWheel += InnerScrollViewer_PreviewMouseWheel;
        } 
        #endregion

        #region Private Method
        private void InnerScrollViewer_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            var scrollViewer = sender as ScrollViewer;
            if ( !e.Handled && sender != null)
            {
                // Example: wheel up (Delta > 0) at offset 0, or wheel down at the bottom (offset ≥
                // extent − viewport), is forwarded; otherwise this viewer scrolls.
                if ((e.Delta > 0 && scrollViewer.VerticalOffset == 0) || (e.Delta <= 0 && scrollViewer.VerticalOffset >= scrollViewer.ExtentHeight - scrollViewer.ViewportHeight))
                {
                    e.Handled = true;
                    MouseWheelEventArgs args = new MouseWheelEventArgs(e.MouseDevice, e.Timestamp, e.Delta)
                    {
                        RoutedEvent = MouseWheelEvent,
                        Source = sender
                    };
                    (((Control)sender).Parent as UIElement ?? VisualTreeHelper.GetParent((Control)sender) as UIElement)?.RaiseEvent(args);
                }
            }
        }
        #endregion
    }
}
