using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GalviNor.IBioref.UI.Controls.ColorPicker
{
    /// <summary>
    /// Slider decorated with a color gradient.
    /// </summary>
    public class ColorSlider : Slider
    {
        /// <summary>
        /// End colors of the gradient, for use by the template. The defaults give black on the left
        /// and white on the right. No change callback is registered, so setting them never affects
        /// Value.
        /// </summary>
        public static readonly DependencyProperty LeftColorProperty;
        public static readonly DependencyProperty RightColorProperty;

        /// <summary>
        /// Constructs the class.
        /// </summary>
        static ColorSlider()
        {
            // Static constructor calls this to prevent the need to set the DefaultStyleKeyProperty explicitly in the XAML
            DefaultStyleKeyProperty.OverrideMetadata(typeof(ColorSlider), new FrameworkPropertyMetadata(typeof(ColorSlider)));

            LeftColorProperty = DependencyProperty.Register("LeftColor", typeof(Color), typeof(ColorSlider), new UIPropertyMetadata(Colors.Black));
            RightColorProperty = DependencyProperty.Register("RightColor", typeof(Color), typeof(ColorSlider), new UIPropertyMetadata(Colors.White));
        }

        /// <summary>
        /// Gets or sets the left-side color of the slider.
        /// </summary>
        /// <value>Left-side color</value>
        public Color LeftColor
        {
            get
            {
                return (Color)GetValue(LeftColorProperty);
            }
            set
            {
                SetValue(LeftColorProperty, value);
            }
        }

        /// <summary>
        /// Gets or sets the right-side color of the slider.
        /// </summary>
        /// <value>Right-side color</value>
        public Color RightColor
        {
            get
            {
                return (Color)GetValue(RightColorProperty);
            }
            set
            {
                SetValue(RightColorProperty, value);
            }
        }
    }
}
