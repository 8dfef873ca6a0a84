using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Linq;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Controls.ColorPicker
{
    /// <summary>
    /// Control allowing the user to choose a color.
    /// </summary>
    public class ColorPicker : Control
    {
        /// <summary>
        /// SelectedColor is the value the other properties mirror: R, G and B hold its channels,
        /// and SelectedColorCodeHex holds its six-digit code. Their defaults (black, 255 each,
        /// empty text) disagree until the first update brings them into line.
        /// </summary>
        public static readonly DependencyProperty SelectedColorProperty;
        public static readonly DependencyProperty SelectedColorRProperty;
        public static readonly DependencyProperty SelectedColorGProperty;
        public static readonly DependencyProperty SelectedColorBProperty;
        public static readonly DependencyProperty SelectedColorCodeHexProperty;
        public static readonly RoutedEvent SelectedColorChangedEvent;

        /// <summary>
        /// Template part names. The update methods use both parts without null checks, so the
        /// template must supply a SpectrumSlider and an HsvControl under these names.
        /// </summary>
        private const string SpectrumSliderName = "PART_SpectrumSlider1";
        private const string HsvControlName = "PART_HsvControl";

        private SpectrumSlider m_spectrumSlider;
        private HsvControl m_hsvControl;

        /// <summary>
        /// Re-entrancy guard. Each handler sets it before writing the other properties, so the
        /// callbacks those writes trigger return early instead of recursing. Every path that sets
        /// it must clear it again.
        /// </summary>
        private bool m_withinChange;
        /// <summary>
        /// Set once in OnApplyTemplate. The SelectedColor handler and UpdateControlColors check it.
        /// </summary>
        private bool m_templateApplied;

        /// <summary>
        /// Constructs the class.
        /// </summary>
        static ColorPicker()
        {
            // Static constructor calls this to prevent the need to set the DefaultStyleKeyProperty explicitly in the XAML
            DefaultStyleKeyProperty.OverrideMetadata(typeof(ColorPicker), new FrameworkPropertyMetadata(typeof(ColorPicker)));

            // This class handler receives ValueChanged bubbling from every RangeBase inside the
            // template, not only from the spectrum slider. That is why the instance handler checks
            // the source.
            EventManager.RegisterClassHandler(typeof(ColorPicker), RangeBase.ValueChangedEvent, new RoutedPropertyChangedEventHandler<double>(OnSliderValueChanged));
            EventManager.RegisterClassHandler(typeof(ColorPicker), HsvControl.SelectedColorChangedEvent, new RoutedPropertyChangedEventHandler<Color>(OnHsvControlSelectedColorChanged));

            SelectedColorProperty = DependencyProperty.Register("SelectedColor", typeof(Color), typeof(ColorPicker), new UIPropertyMetadata(Colors.Black, OnSelectedColorPropertyChanged));
            SelectedColorRProperty = DependencyProperty.Register("SelectedColorR", typeof(int), typeof(ColorPicker), new UIPropertyMetadata(255, OnSelectedColorRPropertyChanged));
            SelectedColorGProperty = DependencyProperty.Register("SelectedColorG", typeof(int), typeof(ColorPicker), new UIPropertyMetadata(255, OnSelectedColorGPropertyChanged));
            SelectedColorBProperty = DependencyProperty.Register("SelectedColorB", typeof(int), typeof(ColorPicker), new UIPropertyMetadata(255, OnSelectedColorBPropertyChanged));
            SelectedColorCodeHexProperty = DependencyProperty.Register("SelectedColorCodeHex", typeof(String), typeof(ColorPicker), new UIPropertyMetadata(string.Empty, OnSelectedColorCodeHexPropertyChanged));
            SelectedColorChangedEvent = EventManager.RegisterRoutedEvent("SelectedColorChanged", RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<Color>), typeof(ColorPicker));
        }

        /// <summary>
        /// Gets or sets the selected color.
        /// </summary>
        /// <value>Selected color</value>
        public Color SelectedColor
        {
            get
            {
                return (Color)GetValue(SelectedColorProperty);
            }
            set
            {
                SetValue(SelectedColorProperty, value);
            }
        }
        /// <summary>
        /// Gets or sets the selected color R value.
        /// </summary>
        /// <value>Selected color R value</value>
        public int SelectedColorR
        {
            get
            {
                return (int)GetValue(SelectedColorRProperty);
            }
            set
            {
                SetValue(SelectedColorRProperty, value);
            }
        }
        /// <summary>
        /// Gets or sets the selected color G value.
        /// </summary>
        /// <value>Selected color G value</value>
        public int SelectedColorG
        {
            get
            {
                return (int)GetValue(SelectedColorGProperty);
            }
            set
            {
                SetValue(SelectedColorGProperty, value);
            }
        }
        /// <summary>
        /// Gets or sets the selected color B value.
        /// </summary>
        /// <value>Selected color B value</value>
        public int SelectedColorB
        {
            get
            {
                return (int)GetValue(SelectedColorBProperty);
            }
            set
            {
                SetValue(SelectedColorBProperty, value);
            }
        }
        /// <summary>
        /// Gets or sets the selected color hexadecimal code value.
        /// </summary>
        /// <value>Selected color hexadecimal code value</value>
        public String SelectedColorCodeHex
        {
            get
            {
                return (String)GetValue(SelectedColorCodeHexProperty);
            }
            set
            {
                SetValue(SelectedColorCodeHexProperty, value);
            }
        }

        /// <summary>
        /// Occurs when the selected color has changed.
        /// </summary>
        public event RoutedPropertyChangedEventHandler<Color> SelectedColorChanged
        {
            add
            {
                AddHandler(SelectedColorChangedEvent, value);
            }
            remove
            {
                RemoveHandler(SelectedColorChangedEvent, value);
            }
        }

        /// <summary>
        /// Occurs when the spectrum slider value is changed.
        /// </summary>
        /// <param name="e">Data sent along the event</param>
        private void OnSliderValueChanged(RoutedPropertyChangedEventArgs<double> e)
        {
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Other sliders in the template bubble the same event. Only the spectrum slider drives
            // the hue.
            if (e.OriginalSource == m_spectrumSlider)
            {
                var hue = m_spectrumSlider.Hue;
                // The hue goes into the HSV control first and the color is read back from it. The
                // result is the new hue with the current saturation and value.
                UpdateHsvControlHue(hue);
                var color = GetHsvColor();
                UpdateSelectedColor(color);
                UpdateColorCode(color);
            }

            m_withinChange = false;
        }

        /// <summary>
        /// Occurs when the spectrum slider value is changed.
        /// </summary>
        /// <param name="sender">The sender</param>
        /// <param name="e">Data sent along the event</param>
        private static void OnSliderValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            (sender as ColorPicker).OnSliderValueChanged(e);
        }

        /// <summary>
        /// Occurs when the selected color from the HSV control has changed.
        /// </summary>
        /// <param name="e">Data sent along the event</param>
        private void OnHsvControlSelectedColorChanged(RoutedPropertyChangedEventArgs<Color> e)
        {
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Update color using RGB
            var color = GetHsvColor();
            UpdateSelectedColor(color);
            UpdateColorCode(color);

            m_withinChange = false;
        }

        /// <summary>
        /// Occurs when the selected color from the HSV control has changed.
        /// </summary>
        /// <param name="sender">The sender</param>
        /// <param name="e">Data sent along the event</param>
        private static void OnHsvControlSelectedColorChanged(object sender, RoutedPropertyChangedEventArgs<Color> e)
        {
            (sender as ColorPicker).OnHsvControlSelectedColorChanged(e);
        }

        /// <summary>
        /// Occurs when the selected color has been changed externally.
        /// </summary>
        /// <param name="e">Data sent along the event</param>
        private void OnSelectedColorPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            // We can't update colors if the template has not been applied yet
            if (!m_templateApplied)
            {
                return;
            }
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Update components using selected color (ARGB)
            var newColor = (Color)e.NewValue;
            // Only the template parts are refreshed on this path. R, G, B and the hex code are not
            // rewritten, and SelectedColorChanged is not raised.
            UpdateControlColors(newColor);

            m_withinChange = false;
        }

        private void OnSelectedColorRPropertyChanged(DependencyPropertyChangedEventArgs e)
        { 
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Update components and color using selected color RGB
            var newColor = SelectedColor;

            // Input outside 0–255 keeps the previous channel value. For example, typing 300 leaves
            // R at its old value, and UpdateSelectedColor then writes that old value back into
            // SelectedColorR. Alpha comes from the current SelectedColor.
            if((int)e.NewValue >= 0 && (int)e.NewValue <= 255)
            {
                newColor.R = Convert.ToByte(e.NewValue);
            }
            else
            {
                newColor.R = Convert.ToByte(e.OldValue);
            }
            // Order: SelectedColor and its mirrors first, then the template parts, then the hex
            // text.
            UpdateSelectedColor(newColor);
            UpdateControlColors(newColor);
            UpdateColorCode(newColor);
            m_withinChange = false;
        }

        private void OnSelectedColorGPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Update components and color using selected color RGB
            var newColor = SelectedColor;
            // Same 0–255 rule as the R handler.
            if ((int)e.NewValue >= 0 && (int)e.NewValue <= 255)
            {
                newColor.G = Convert.ToByte(e.NewValue);
            }
            else
            {
                newColor.G = Convert.ToByte(e.OldValue);
            }
            UpdateSelectedColor(newColor);
            UpdateControlColors(newColor);
            UpdateColorCode(newColor);
            m_withinChange = false;
        }

        private void OnSelectedColorBPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            if (m_withinChange)
            {
                // We ignore recursive events
                return;
            }
            m_withinChange = true;

            // Update components and color using selected color RGB
            var newColor = SelectedColor;
            // Same 0–255 rule as the R handler.
            if ((int)e.NewValue >= 0 && (int)e.NewValue <= 255)
            {
                newColor.B = Convert.ToByte(e.NewValue);
            }
            else
            {
                newColor.B = Convert.ToByte(e.OldValue);
            }
            UpdateSelectedColor(newColor);
            UpdateControlColors(newColor);
            UpdateColorCode(newColor);
            m_withinChange = false;
        }

        private void OnSelectedColorCodeHexPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            if(m_withinChange)
            {
                return;
            }
            m_withinChange = true;
            try
            {
                // Both values must be non-null, otherwise nothing changes.
                if (e.NewValue != null && e.OldValue != null)
                {
                    // In the 8-digit form alpha comes first, so "80FF0000" is half-transparent red.
                    // The short form "F00" is red. Letters may be either case.
                    Color color;

                    // Get the Hex value
                    string beginning = e.NewValue as string;
                    string previousValue = e.OldValue as string;
                    // Every '#' is removed before the check, not only a leading one.
                    string withoutHash = beginning.Replace("#", "");
                    string previousValueWithoutHash = previousValue.Replace("#", "");

                    // There can be 3 (Short Version), 6 (Without Alpha) or 8 Characters (With Alpha)
                    // If there are, then we get a good Color
                    if ((withoutHash.Length == 8 || withoutHash.Length == 6 || withoutHash.Length == 3) 
                        && withoutHash.Substring(0).All(c => "ABCDEF0123456789".IndexOf(Char.ToUpper(c)) != -1))
                    {
                        // Set RGB datas to the new Color
                        color = (Color)ColorConverter.ConvertFromString("#" + withoutHash);
                    }
                    else
                    {
                        // Invalid text falls back to the previous text, or to SelectedColor while the
                        // previous text is the empty default. If that text came from UpdateColorCode it
                        // has six digits, so the fallback color has alpha 255.
                        color = previousValueWithoutHash.Length == 0
                            ? SelectedColor
                            : (Color)ColorConverter.ConvertFromString("#" + previousValueWithoutHash);
                    }

                    UpdateSelectedColor(color);
                    UpdateControlColors(color);
                    // The field is rewritten as six uppercase digits. So "#f00" reads back as
                    // "FF0000", invalid text is replaced, and alpha is never shown.
                    UpdateColorCode(color);
                }
            }
            finally
            {
                m_withinChange = false;
            }
        }

        /// <summary>
        /// Occurs when the selected color has been changed externally.
        /// </summary>
        /// <param name="relatedObject">The sender</param>
        /// <param name="e">Data sent along the event</param>
        private static void OnSelectedColorPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
            (relatedObject as ColorPicker).OnSelectedColorPropertyChanged(e);
        }

        private static void OnSelectedColorRPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
            (relatedObject as ColorPicker).OnSelectedColorRPropertyChanged(e);
        }

        private static void OnSelectedColorGPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
            (relatedObject as ColorPicker).OnSelectedColorGPropertyChanged(e);
        }

        private static void OnSelectedColorBPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
            (relatedObject as ColorPicker).OnSelectedColorBPropertyChanged(e);
        }

        private static void OnSelectedColorCodeHexPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
            (relatedObject as ColorPicker).OnSelectedColorCodeHexPropertyChanged(e);
        }

        /// <summary>
        /// Occurs when one of the fixed sliders color changed.
        /// </summary>
        /// <param name="relatedObject">The sender</param>
        /// <param name="e">Data sent along the event</param>
        private static void OnFixedSliderColorPropertyChanged(DependencyObject relatedObject, DependencyPropertyChangedEventArgs e)
        {
        }

        /// <summary>
        /// Invoked whenever application code or internal processes call <see cref="M:System.Windows.FrameworkElement.ApplyTemplate()"/>. In simplest terms, this means the method is called just before a UI element displays in an application. For more information, see Remarks.
        /// </summary>
        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();

            // "as" yields null for a part that is missing or of another type.
            m_spectrumSlider = GetTemplateChild(SpectrumSliderName) as SpectrumSlider;
            m_hsvControl = GetTemplateChild(HsvControlName) as HsvControl;

            // Changes to SelectedColor made before this point skipped the parts, so the current
            // color is pushed into them here.
            m_templateApplied = true;

            UpdateControlColors(SelectedColor);
        }

        /// <summary>
        /// Invoked whenever the effective value of any dependency property on this <see cref="T:System.Windows.FrameworkElement"/> has been updated. The specific dependency property that changed is reported in the event data.
        /// </summary>
        /// <param name="e">Event data that will contain the dependency property identifier of interest, the property metadata for the type, and old and new values.</param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            // Check if the IsVisible property is being changed and force a focus on this control if it is now visible
            if (e.Property == IsVisibleProperty)
            {
                // Focus is taken every time the control becomes visible.
                if ((bool)e.NewValue)
                {
                    Focus();
                }
            }
            base.OnPropertyChanged(e);
        }

        private Color GetHsvColor()
        {
            // Get RGB from HSV control
            return m_hsvControl.SelectedColor;
        }

        private void UpdateSpectrumColor(Color newColor)
        {
        }

        private void UpdateHsvControlHue(double hue)
        {
            m_hsvControl.Hue = hue;
        }

        private void UpdateHsvControlColor(Color newColor)
        {
            // Get Hue, Saturation and Value
            double hue, saturation, value;
            ColorUtils.ConvertRgbToHsv(newColor, out hue, out saturation, out value);
            // Example: black (0,0,0) has value 0 and grey (128,128,128) has saturation 0. Both
            // leave the hue where it was.
            if (saturation != 0.0 && value != 0.0)
            {
                // Don't set if components are 0 since hue will be 0 at the same time (losing the purpose of the threshold pos)
                m_hsvControl.Hue = hue;
            }
            m_hsvControl.Saturation = saturation;
            m_hsvControl.Value = value;

            // The HSV component only stores HSV values; the spectrum loses its hue value when it converts 
            // to HSV, so we need to update it manually
            m_spectrumSlider.Hue = m_hsvControl.Hue;
        }

        /// <summary>
        /// Setting the R, G and B mirrors re-enters their callbacks. Callers hold m_withinChange,
        /// so those callbacks return early and the written values stay.
        /// </summary>
        private void UpdateSelectedColor(Color newColor)
        {
            // Captured before the write so the event reports both the old and the new color.
            var oldColor = SelectedColor;

            // Update color and notity
            SelectedColor = newColor;
            // Update R, G and B field
            SelectedColorR = newColor.R;
            SelectedColorG = newColor.G;
            SelectedColorB = newColor.B;

            // This is the only place SelectedColorChanged is raised. It fires on every call, even
            // when the color is unchanged.
            ColorUtils.FireSelectedColorChangedEvent(this, SelectedColorChangedEvent, oldColor, newColor);
        }

        private void UpdateControlColors(Color newColor)
        {
            // The template parts do not exist yet; OnApplyTemplate pushes the color later
            if (!m_templateApplied)
            {
                return;
            }
            UpdateSpectrumColor(newColor);
            UpdateHsvControlColor(newColor);
        }

        /// <summary>
        /// Output is R, G, B as two hex digits each with alpha dropped, e.g. (255,128,0) gives
        /// "FF8000". This method is public. When called outside a handler and the text changes, the
        /// hex handler parses it and resets SelectedColor with alpha 255.
        /// </summary>
        public void UpdateColorCode(Color newColor)
        {
            // Update the hexadecimal value for the color code also
            SelectedColorCodeHex = GetHexadecimalColorCode(newColor);
        }

        // Get the Hexadecimal code with the RGB Value
        private static string GetHexadecimalColorCode(Color color)
        {
            // Return the Hexadecimal code without alpha
            return color.R.ToString("X2") + color.G.ToString("X2") + color.B.ToString("X2");
        }
    }
}
