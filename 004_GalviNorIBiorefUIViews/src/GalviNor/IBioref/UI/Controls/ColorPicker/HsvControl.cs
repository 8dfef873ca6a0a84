using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace GalviNor.IBioref.UI.Controls.ColorPicker
{
    /// <summary>
    /// Saturation/value square for one hue: saturation grows from left to right and value from
    /// bottom to top. A click or a drag picks the point; each change of hue, saturation or value
    /// raises SelectedColorChanged.
    /// </summary>
    public class HsvControl : Control
    {
        public static readonly DependencyProperty HueProperty =
            DependencyProperty.Register("Hue", typeof(double), typeof(HsvControl), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsRender, OnHsvPropertyChanged));

        public static readonly DependencyProperty SaturationProperty =
            DependencyProperty.Register("Saturation", typeof(double), typeof(HsvControl), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsRender, OnHsvPropertyChanged));

        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register("Value", typeof(double), typeof(HsvControl), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsRender, OnHsvPropertyChanged));

        public static readonly RoutedEvent SelectedColorChangedEvent =
            EventManager.RegisterRoutedEvent("SelectedColorChanged", RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<Color>), typeof(HsvControl));

        private const double MarkerRadius = 4;

        /// <summary>
        /// Hue in degrees, 0 to 360.
        /// </summary>
        public double Hue
        {
            get => (double)GetValue(HueProperty);
            set => SetValue(HueProperty, value);
        }

        /// <summary>
        /// Saturation, 0 to 1.
        /// </summary>
        public double Saturation
        {
            get => (double)GetValue(SaturationProperty);
            set => SetValue(SaturationProperty, value);
        }

        /// <summary>
        /// Value (brightness), 0 to 1.
        /// </summary>
        public double Value
        {
            get => (double)GetValue(ValueProperty);
            set => SetValue(ValueProperty, value);
        }

        /// <summary>
        /// Opaque color of the current hue, saturation and value.
        /// </summary>
        public Color SelectedColor { get; private set; } = ColorUtils.ConvertHsvToRgb(0, 0, 0);

        private static void OnHsvPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var control = (HsvControl)d;
            var oldColor = control.SelectedColor;
            control.SelectedColor = ColorUtils.ConvertHsvToRgb(control.Hue, control.Saturation, control.Value);
            ColorUtils.FireSelectedColorChangedEvent(control, SelectedColorChangedEvent, oldColor, control.SelectedColor);
        }

        protected override void OnRender(DrawingContext drawingContext)
        {
            var area = new Rect(RenderSize);

            // Pure hue, whitened towards the left and darkened towards the bottom.
            drawingContext.DrawRectangle(new SolidColorBrush(ColorUtils.ConvertHsvToRgb(Hue, 1, 1)), null, area);
            drawingContext.DrawRectangle(new LinearGradientBrush(Colors.White, Color.FromArgb(0, 255, 255, 255), 0), null, area);
            drawingContext.DrawRectangle(new LinearGradientBrush(Color.FromArgb(0, 0, 0, 0), Colors.Black, 90), null, area);

            var marker = new Point(Saturation * area.Width, (1 - Value) * area.Height);
            drawingContext.DrawEllipse(null, new Pen(Value > 0.5 ? Brushes.Black : Brushes.White, 1), marker, MarkerRadius, MarkerRadius);
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            CaptureMouse();
            PickColorAt(e.GetPosition(this));
            e.Handled = true;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (IsMouseCaptured)
            {
                PickColorAt(e.GetPosition(this));
            }
        }

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            ReleaseMouseCapture();
        }

        /// <summary>
        /// A point dragged outside the square picks the nearest edge.
        /// </summary>
        private void PickColorAt(Point position)
        {
            if (ActualWidth <= 0 || ActualHeight <= 0)
            {
                return;
            }

            Saturation = Math.Max(0, Math.Min(1, position.X / ActualWidth));
            Value = Math.Max(0, Math.Min(1, 1 - position.Y / ActualHeight));
        }
    }
}
