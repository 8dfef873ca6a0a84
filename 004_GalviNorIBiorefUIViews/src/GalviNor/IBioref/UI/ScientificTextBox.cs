using GalviNor.Common;
using GalviNor.Common.UI;
using GalviNor.Common.Util;
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Threading;

namespace GalviNor.IBioref.UI
{
    /// <summary>
    /// User control for displaying a numeric text box with scientific notation
    /// display and ToolTip displaying current value (optional).
    /// </summary>
    public class ScientificTextBox : GalviNor.Common.UI.ScientificTextBox
    {
        #region Members

        /// <summary>
        /// Shown for an unrecognised display rule. ValidateInput accepts it, and the zero pass
        /// skips it.
        /// </summary>
        private const string UnitializedTextBoxMsg = "#Unitialized";

        /// <summary>
        ///     Dependency property holding the numeric value of the text box.
        /// </summary>
        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register("Value", typeof(double), typeof(ScientificTextBox),
                new FrameworkPropertyMetadata
                {
                    BindsTwoWayByDefault = true,
                    DefaultUpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged
                });

        /// <summary>
        ///     Dependency property holding the rule used to display the value.
        /// </summary>
        public static readonly DependencyProperty NotationDisplayRuleProperty =
            DependencyProperty.Register("NotationDisplayRule", typeof(ScientificDisplayRules), typeof(ScientificTextBox),
                new PropertyMetadata(ScientificDisplayRules.Uninitialized));

        /// <summary>
        ///     Dependency property holding the text shown when the value is not a number.
        /// </summary>
        public static readonly DependencyProperty NaNStringToDisplayProperty =
            DependencyProperty.Register("NaNStringToDisplay", typeof(string), typeof(ScientificTextBox),
                new PropertyMetadata(""));
       
        #endregion

        #region Constructors

        /// <summary>
        ///     Public constructors. Note that the control is added to handle loaded event and format the value.
        /// </summary>
        public ScientificTextBox()
        {
            // Formats once loaded, so the bound initial value appears in display form.
            Loaded += OnLoaded;
            TextAlignment = TextAlignment.Right;
        }

        #endregion

        #region Public

        /// <summary>
        ///     CLR accessor method for the
        ///     <see cref="ValueProperty" />
        ///     DependencyProperty.
        /// </summary>
        public double Value
        {
            get => (double) GetValue(ValueProperty);
            set => SetValue(ValueProperty, value);
        }

        /// <summary>
        ///     CLR accessor method for the
        ///     <see cref="NotationDisplayRuleProperty" />
        ///     DependencyProperty
        ///     .
        /// </summary>
        public ScientificDisplayRules NotationDisplayRule
        {
            get => (ScientificDisplayRules) GetValue(NotationDisplayRuleProperty);
            set => SetValue(NotationDisplayRuleProperty, value);
        }

        /// <summary>
        ///     CLR accessor method for the
        ///     <see cref="NaNStringToDisplayProperty" />
        ///     DependencyProperty
        ///     .
        /// </summary>
        public string NaNStringToDisplay
        {
            get => (string) GetValue(NaNStringToDisplayProperty);
            set => SetValue(NaNStringToDisplayProperty, value);
        }

        /// Regex for integer number
        private static readonly Regex INTEGER_REGEX = new Regex("^[0-9]*$");

        /// <summary>
        /// Validates if this number is integer
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        private static bool IsIntegerNumber(string text)
        {
            // Accepts only digits. An empty string also matches.
            return INTEGER_REGEX.IsMatch(text);
        }

        /// <summary>
        /// Implemented filters that is used while typing text in NumberTextBox. 
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPreviewTextInput(TextCompositionEventArgs e)
        {
            // In Integer mode any typed character other than a digit is rejected, including '-'
            // and '.'.
            if (NotationDisplayRule == ScientificDisplayRules.Integer)
            {
                e.Handled = !IsIntegerNumber(e.Text);
            }
            // The base filter still runs after this check.
            base.OnPreviewTextInput(e);
        }

        #endregion

        #region Protected methods

        /// <summary>
        ///     Method that formats text to real representation of actual value.
        /// </summary>
        protected void FormatTextToRealValue()
        {
            // While editing, a NaN value shows as empty text.
            if (double.IsNaN(Value))
            {
                Text = string.Empty;
                return;
            }
            Text = GetRealValueToShow();
        }

        /// <summary>
        /// Returns the value formatted with its real representation.
        /// </summary>
        /// <returns></returns>
        private string GetRealValueToShow()
        {
            // Shows at least three decimals if the current text has more than two, otherwise at
            // least two. For example, 1.5 with text "1.2345" gives "1.500", and with text "1.23"
            // gives "1.50".
            return Value.ToString(GetNumberOfDecimals(Text) > 2 ? "0.000#####################" : "0.00######################", CultureInfo.InvariantCulture);
        }

        /// <summary>
        ///     Method that formats text to scientific notation.
        ///     - On loses focus, value will be changed to scientific notation.
        ///     - This method is called also when OnLoaded, value changes, OnGothFocus,
        ///     changes
        /// </summary>
        protected void FormatTextToScientistNotation(object value = null)
        {
            // Value changes pass the new value. A display rule change passes an enum, whose name
            // does not parse, so the current Value is used.
            var parsingValue = double.TryParse(value?.ToString(), out double parsedValue);
            // Value, Text and rule are captured here on the UI thread, because the task below runs
            // on a pool thread and must not read dependency properties.
            var state = new object[]
                {parsingValue ? parsedValue : Value, Text, NotationDisplayRule};

#pragma warning disable 4014
            // Not awaited. Each call posts its own text back through the dispatcher, so several
            // calls can be in flight at once.
            Task.Run(() => FormatTextToScientistNotationTask(state));
#pragma warning restore 4014
        }

        private void FormatTextToScientistNotationTask(object state)
        {
            var objects = (object[]) state;
            var value = (double) objects[0];
            var text = (string) objects[1];
            var displayRule = (ScientificDisplayRules) objects[2];

            // Non-finite values show NaNStringToDisplay, or the invariant "NaN"/"Infinity" text
            // when it is empty.
            if (double.IsNaN(value) || double.IsInfinity(value))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render,
                    new Action(() => Text = string.IsNullOrEmpty(NaNStringToDisplay) ? value.ToString(CultureInfo.InvariantCulture) : NaNStringToDisplay));
                return;
            }
            if (double.IsNegativeInfinity(value))
            { 
                return;
            }
            if (double.IsPositiveInfinity(value))
            {
                return;
            }
            // Every rule posts its text via the dispatcher at Render priority, and only when it
            // differs from the captured text.
            switch (displayRule)
            {
                case ScientificDisplayRules.Electricity:
                    FormatWithElectricityRule(value, text);
                    break;
                case ScientificDisplayRules.Exponential:
                    FormatWithExponentialRule(value, text);
                    break;
                case ScientificDisplayRules.General:
                    FormatWithGeneralRule(value, text);
                    break;
                case ScientificDisplayRules.Monetary:
                    FormatWithMonetaryRule(value, text);
                    break;
                case ScientificDisplayRules.Percentage:
                    FormatWithPercentageRule(value, text);
                    break;
                case ScientificDisplayRules.Integer:
                    FormatWithIntegerRule(value, text);
                    break;
                default:
                    // Reached for Uninitialized, the default rule.
                    Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = UnitializedTextBoxMsg));
                    break;
            }
            // For zero only, a second text is posted after the rule's. Same-priority dispatcher
            // items run in order, so this overrides the rule's text, e.g. "0" becomes "0.00".
            if (!value.Equals(0D)) { 
                return;
            }
            if (text.Equals(UnitializedTextBoxMsg))
            {
                return;
            }

            // Three decimals if the captured text had more than two, otherwise two.
            var formatedText = value.ToString(GetNumberOfDecimals(text) > 2 ? "#,##0.000" : "#,##0.00", CultureInfo.InvariantCulture);
            if (text.Equals(formatedText))
            {
                return;
            }

            Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
        }

        private void FormatWithIntegerRule(double value, string text)
        {
            // Math.Round defaults to rounding half to even, so 2.5 shows as "2" and 3.5 as "4".
            var formattedText = Math.Round(value, 0).ToString(CultureInfo.InvariantCulture);
            if (!text.Equals(formattedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formattedText));
            }
        }

        private void FormatWithElectricityRule(double value, string text)
        {
            // Rounded to three places, then the format rounds to two. For example, 1234.5678
            // becomes 1234.568, then "1,234.57".
            var formatedText = Math.Round(value, 3).ToString("#,##0.00", CultureInfo.InvariantCulture);
            if (!text.Equals(formatedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
            }
        }

        /// <summary>
        /// Decimals shrink as magnitude grows. Below 100 the text has no group separators and drops
        /// trailing zeros. For example, 12.34567 gives "12.346" and 5.0 gives "5".
        /// </summary>
        private  void FormatWithExponentialRule(double value, string text)
        {
            var formatedText = string.Empty;
            var exponentialNumber = new ExponentialNumber(value);
            var number = Math.Abs(value);
            // At 1,000,000 and above, and below 0.001 except zero, the mantissa is kept to four
            // significant digits.
            if (number >= 1000000)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                formatedText = exponentialNumber.ToString();
            }
            else if (number < 1000000 && number >= 10000)
            {
                formatedText = Math.Round(value, 0).ToString("#,##0", CultureInfo.InvariantCulture);
            }
            else if (number < 10000 && number >= 1000)
            {
                formatedText = Math.Round(value, 1).ToString("#,##0.0", CultureInfo.InvariantCulture);
            }
            else if (number < 1000 && number >= 100)
            {
                formatedText = Math.Round(value, 2).ToString("#,##0.00", CultureInfo.InvariantCulture);
            }
            else if (number < 100 && number >= 10)
            {
                formatedText = Math.Round(value, 3).ToString(CultureInfo.InvariantCulture);
            }
            else if (number < 10 && number >= 1)
            {
                formatedText = Math.Round(value, 4).ToString(CultureInfo.InvariantCulture);
            }
            else if (number < 1 && number >= 0.001)
            {
                formatedText = Math.Round(value, 5).ToString(CultureInfo.InvariantCulture);
            }
            else if (number < 0.001 && !number.Equals(0))
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                formatedText = exponentialNumber.ToString();
            }
            else if (number.Equals(0))
            {
                formatedText = "0";
            }

            if (!text.Equals(formatedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
            }
        }

        /// <summary>
        /// Below 1e9 the value is shown with two decimals and separators, so 1234567.891 becomes
        /// "1,234,567.89". From 1e9 up it switches to exponential form.
        /// </summary>
        private void FormatWithGeneralRule(double value, string text)
        {
            string formatedText;
            var exponentialNumber = new ExponentialNumber(value);
            if (Math.Abs(value) >= 1000000000)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                formatedText = exponentialNumber.ToString();
            }
            else
            {
                formatedText = Math.Round(value, 2).ToString("#,##0.00", CultureInfo.InvariantCulture);
            }

            if (!text.Equals(formatedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
            }
        }

        /// <summary>
        /// From 10,000 up to 1e9 whole numbers are shown, so 12345.6 becomes "12,346". Below 10,000
        /// two decimals are shown, and zero is "0.00".
        /// </summary>
        private void FormatWithMonetaryRule(double value, string text)
        {
            string formatedText = string.Empty;
            var exponentialNumber = new ExponentialNumber(value);
            var number = Math.Abs(value);
            if (number >= 1000000000)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                formatedText = exponentialNumber.ToString();
            }
            else if (number < 1000000000 && number >= 10000)
            {
                formatedText = Math.Round(value, 0).ToString("#,##0", CultureInfo.InvariantCulture);
            }
            else if (number < 10000 && !number.Equals(0))
            {
                formatedText = Math.Round(value, 2).ToString("#,##0.00", CultureInfo.InvariantCulture);
            }
            else if (number.Equals(0))
            {
                formatedText = "0.00";
            }

            if (!text.Equals(formatedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
            }
        }

         private void FormatWithPercentageRule(double value, string text)
        {
            // The value is shown as stored, not multiplied by 100, so 0.5 shows as "0.50".
            var formatedText = Math.Round(value, 2).ToString("#,##0.00", CultureInfo.InvariantCulture);
            if (!text.Equals(formatedText))
            {
                Dispatcher.BeginInvoke(DispatcherPriority.Render, new Action(() => Text = formatedText));
            }
        }

        /// <summary>
        ///     Parses the text value from the textbox to double
        /// </summary>
        /// <returns>The value in the text box, or double.NaN if the Text could not be parsed</returns>
        private double GetNumberValueFromTextBox()
        {
            // Empty text keeps the current Value.
            if (Text == String.Empty)
                return Value;

            var value = ParseDoubleFromUi(Text);

            if (!double.IsNaN(value))
                return value;

            // When the plain parse gives NaN, the text is read as exponential notation.
            value = new ExponentialNumber(Text).ToDouble();

            return value;
        }

        /// <summary>
        ///     Method roundes up a double up to specified significant figures.
        /// </summary>
        /// <param name="d">Value to round.</param>
        /// <param name="digits">Digits value used for rounding.</param>
        /// <returns></returns>
        private static double RoundToSignificantDigits(double d, int digits)
        {
            // Zero is returned directly because Log10(0) is negative infinity.
            if (d.Equals(0))
            {
                return 0D;
            }

            // The scale puts d/scale in [0.1, 1), so rounding to `digits` places keeps that many
            // significant digits. For example, 1234.567 with 4 digits uses scale 10^4, giving
            // 0.1235 and then 1235.
            var scale = Math.Pow(10d, Math.Floor(Math.Log10(Math.Abs(d))) + 1d);
            return scale * Math.Round(d / scale, digits);
        }

        /// <summary>
        ///     Implemented virutal method of base class. This method will not allow
        ///     text to be entered if it doesn't match regex filter.
        /// </summary>
        /// <param name="text">Current text in text box.</param>
        /// <returns>True if valid, otherwise false.</returns>
        protected override bool ValidateInput(string text)
        {
            // The control's own placeholder texts must pass its input filter.
            if (text.Equals(double.NaN.ToString(CultureInfo.InvariantCulture)))
            {
                return true;
            }
            if (text.Equals(UnitializedTextBoxMsg))
            {
                return true;
            }
            if (text.Equals(NaNStringToDisplay))
            {
                return true;
            }
            // Allows an optional minus, comma groups of three, an optional decimal part, and an
            // uppercase E with an optional minus. An empty string matches.
            var regex = new Regex("^-?\\d*(?:,\\d{3})*(?:\\.\\d*)?(?:E-?\\d*)?$");
            return regex.IsMatch(text);
        }

        /// <summary>
        ///     Virtual (overridable) method that set tooltips if one exist.
        /// </summary>
        protected override void OpenToolTip()
        {
            // No tooltip is shown for non-finite values.
            if (double.IsNaN(Value))
                return;
            if (double.IsNegativeInfinity(Value))
                return;
            if (double.IsPositiveInfinity(Value))
                return;
            // The tooltip shows the value at full available precision with group separators, and
            // the decimal minimum follows the current text.
            var text = Value.ToString(GetNumberOfDecimals(Text) > 2 ? "#,##0.000#####################" : "#,##0.00######################", CultureInfo.InvariantCulture);
            if (NotationDisplayRule == ScientificDisplayRules.Integer)
            {
                text = Value.ToString(CultureInfo.InvariantCulture);
            }
            _ToolTip = new ToolTip {IsOpen = true, Content = text};
        }

        /// <summary>
        /// Counts the characters after the first '.'. With no '.', IndexOf returns -1, so the whole
        /// length counts. For example, "12.345" gives 3 and "1234" gives 4.
        /// </summary>
        private int GetNumberOfDecimals(string text)
        {
            var value = text.ToString(CultureInfo.InvariantCulture);
            return value.Substring(value.IndexOf(".", StringComparison.Ordinal) + 1).Length;
        }

        /// <summary>
        ///     Event if format when control loaded if binded format valve with present value.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="routedEventArgs"></param>
        private void OnLoaded(object sender, RoutedEventArgs routedEventArgs)
        {
            FormatTextToScientistNotation();
        }

        /// <summary>
        ///     Event if format when control is focused. Value changes to real representation
        /// </summary>
        /// <param name="e"></param>
        protected override void OnGotFocus(RoutedEventArgs e)
        {
            base.OnGotFocus(e);
            // While focused, the exact value is shown for editing.
            FormatTextToRealValue();
        }

        /// <summary>
        ///     Event that is triggerd when we press Esc. Changes value with real
        ///     value representation.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            // Escape rebuilds the text from Value. Typed text is discarded, since Value is only
            // written on losing focus.
            if (e.Key == Key.Escape)
            {
                FormatTextToRealValue();
            }
            base.OnKeyUp(e);
        }

        /// <summary>
        ///     This methods provides value formatting when dependecy properties
        ///     are changed.
        /// </summary>
        /// <param name="e">Event object representing dependency property state</param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            var property = e.Property.Name;
            if (property == nameof(Value) ||
                property == nameof(NotationDisplayRule))
            {
                FormatTextToScientistNotation(e.NewValue);
            }
            base.OnPropertyChanged(e);
        }

        /// <summary>
        ///     Event if format when text box looses focus. Value changes to
        ///     scientific notation if valid.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnLostFocus(RoutedEventArgs e)
        {
            base.OnLostFocus(e);
            var textBoxValue = GetNumberValueFromTextBox();
            // The text is parsed, and Value is written only if it differs from both Value and the
            // exact-value text.
            if (!Util.AlmostEquals(textBoxValue, Value, 10u))
            {
                // In .NET Framework, custom formats keep at most 15 significant digits. Untouched
                // edit text can therefore parse slightly off Value, and this check stops a focus
                // pass from overwriting Value with it.
                if (!IsReadOnly && !Util.AlmostEquals(textBoxValue, Convert.ToDouble(GetRealValueToShow(), CultureInfo.InvariantCulture), 10u))
                {
                    // Setting Value also triggers formatting through OnPropertyChanged.
                    Value = textBoxValue;
                }
                FormatTextToScientistNotation();
            }
            FormatTextToScientistNotation();
        }

        #endregion
    }

}
