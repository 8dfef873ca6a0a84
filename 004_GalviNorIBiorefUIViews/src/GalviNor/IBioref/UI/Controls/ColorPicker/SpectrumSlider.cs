using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GalviNor.IBioref.UI.Controls.ColorPicker
{
    /// <summary>
    /// Slider over the hue spectrum: its value is the hue, from 0 to 360 degrees, and its
    /// background shows the colors of the spectrum from left to right.
    /// </summary>
    public class SpectrumSlider : Slider
    {
        public SpectrumSlider()
        {
            Minimum = 0;
            Maximum = 360;

            var spectrum = new LinearGradientBrush { StartPoint = new Point(0, 0), EndPoint = new Point(1, 0) };
            for (int hue = 0; hue <= 360; hue += 60)
            {
                spectrum.GradientStops.Add(new GradientStop(ColorUtils.ConvertHsvToRgb(hue, 1, 1), hue / 360.0));
            }
            Background = spectrum;
        }

        /// <summary>
        /// Hue in degrees; the same as the slider's value.
        /// </summary>
        public double Hue
        {
            get => Value;
            set => Value = value;
        }
    }
}
