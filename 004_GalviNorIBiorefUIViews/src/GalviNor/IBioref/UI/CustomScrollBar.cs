using GalviNor.Common.Util;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI
{
    // <Summary>
    //  This class is  used to change the behavior of a scrollbar. The Problem was that the fool width of a scrollbar
    // is used to calculate the size of the scrollbar. This case was that we use it only for horizontal scrolling, the
    // width of the fully horizontally scrollable content was calculated with the contribution of the width of the scrollbar
    // Resulting on an extra width to be scrolled to.
    // The fix, was to change the default value of the height of the ticks of the scrollbar as SmallValue for a defined user value
    // with the value of the width on the scrollbar.
    // But, at the same time, if the host control is a panel a custom callback is needed as the Min and Max of the scrollbar is configured
    // directly by the default setter, and the vertical gradually moves down, the extra space needs to be cleaned up.
    //  </Summary>
    public class CustomScrollBar : ScrollBar
    {
        #region Fields/ Properties

        /// <summary>
        /// Horizontal content width the bar should let you scroll across. Setting it recalculates
        /// Maximum.
        /// </summary>
        public double MaximumScrollableWidth
        {
            get => (double)GetValue(MaximumScrollableWidthProperty);
            set => SetValue(MaximumScrollableWidthProperty, value);
        }

        #endregion

        #region Constructors

        public CustomScrollBar() : base()
        {
            // Each arrow click or small step moves 25 units.
            SmallChange = 25.0;
        } 
        #endregion

        #region Private Methods

        private static void MaximumChangedCallBack(
           DependencyObject property, DependencyPropertyChangedEventArgs args)
        {
            var onwer = (CustomScrollBar)property;
            var newValue = (double)args.NewValue;
            if (Util.AlmostEquals(newValue, 0))
            {
                // This is the hack to make the mouse wheel not scroll
                onwer.Maximum = 0;
            }
            else
            {
                // Example: a width of 800 with a 17-pixel vertical scroll bar gives Maximum 817.
                onwer.Maximum = newValue + SystemParameters.VerticalScrollBarWidth;
                // Expects the bar's direct parent to be a Grid; the cast throws otherwise. The
                // Grid's parent decides whether the Value correction below applies.
                var owner = ((Grid)onwer.Parent).Parent;
                // For Panels, we need to control the avaliable widith as the scrollbar will be caled according to the offset of them.
                // However, it is used also by regular horizontal scrollers.                
                if (! (owner is Panel))
                    return;

                // If the movement is totally horizontal, just change the position of the scrollbar to the left, if not, the 
                // gradual movement down will broke
                if (Util.AlmostEquals(onwer.Maximum, onwer.Value))
                    onwer.Value -= SystemParameters.VerticalScrollBarWidth;
            }
        }

        #endregion

        #region Dependency Properties

        /// <summary>
        /// Defaults to double.MinValue so that the first real value, including 0, counts as a
        /// change and runs the callback.
        /// </summary>
        public static readonly DependencyProperty MaximumScrollableWidthProperty =
           DependencyProperty.Register("MaximumScrollableWidth", typeof(double), typeof(CustomScrollBar),
               new UIPropertyMetadata(double.MinValue, new PropertyChangedCallback(MaximumChangedCallBack)));

        #endregion
    }
}
