/*
 * Editable numeric box that shows Value in scientific notation when idle and in plain
 * full-precision form while focused. On focus the formatted text is replaced by an editable
 * number. On losing focus the typed text is parsed back into Value, which triggers reformatting
 * through OnPropertyChanged. Input is filtered by ValidateInput, and copying puts the exact number
 * on the clipboard instead of the displayed text.
 */
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using GalviNor.Common.Enum;

namespace GalviNor.Common.UI;

public class ScientificTextBox : NumberTextBox
{
	/// <summary>
	/// Two-way by default and pushed to the source on every change.
	/// </summary>
	public static readonly DependencyProperty ValueProperty = DependencyProperty.Register("Value",  typeof(double),  typeof(ScientificTextBox),  new FrameworkPropertyMetadata {BindsTwoWayByDefault = true,  DefaultUpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged});
	public double Value
	{
		get => (double)GetValue(ValueProperty);
		set => SetValue(ValueProperty, value);
	}

	public static readonly DependencyProperty NotationDisplayRuleProperty = DependencyProperty.Register("NotationDisplayRule", typeof(ScientificDisplayRules), typeof(ScientificTextBox), new PropertyMetadata(ScientificDisplayRules.All));
    public ScientificDisplayRules NotationDisplayRule
	{
		get => (ScientificDisplayRules)GetValue(NotationDisplayRuleProperty);
		set => SetValue(NotationDisplayRuleProperty, value);

	}
	public ScientificTextBox()
	{
		Loaded += OnLoaded;
		DataObject.AddCopyingHandler(this, HandleCopy);
	}
	protected void FormatTextToScientistNotation()
	{
		Text = Util.Util.FormatTextToScientistNotation(NotationDisplayRule, Value);
	}
	

	/// <summary>
	/// Empty text means no value (NaN). Otherwise the base parser is tried first, and only if it
	/// yields NaN is the text read as an ExponentialNumber.
	/// </summary>
	private double GetNumberValueFromTextBox()
    {
	    if (Text == "") 
		    return double.NaN;
	    
	    double result = ParseDoubleFromUi(Text);

	    if (!double.IsNaN(result))
		    return result;

	    ExponentialNumber scientifiqueNumber = new ExponentialNumber(Text);
	    return scientifiqueNumber.ToDouble();
    }
	
	protected override bool ValidateInput(string text)
	{
		// Accepts an optional minus, digits, an optional decimal part and an optional uppercase E
		// exponent with an optional minus. Partial entries such as "", "-" or "1.E" also match so
		// typing can continue; lowercase "1e3" is rejected.
		Regex regex = new ("^-?[0-9]*(?:\\.[0-9]*)?(?:E-?[0-9]*)?$");
		return regex.IsMatch(text);
	}

	protected override void OpenToolTip()
	{
		// No tooltip is shown for NaN or either infinity.
		if (double.IsNaN(Value)) return;
	    if (double.IsNegativeInfinity(Value)) return;
	    if (double.IsPositiveInfinity(Value)) return;
		
		_ToolTip = new ToolTip
		{
			Content = Value.ToString("0.########################", CultureInfo.InvariantCulture),
			IsOpen = true
		};
	}

	private void OnLoaded(object sender, RoutedEventArgs routedEventArgs)
	{
		FormatTextToScientistNotation();
	}

	protected override void OnGotFocus(RoutedEventArgs e)
	{
		base.OnGotFocus(e);
        // Read-only boxes keep their formatted text.
        if (IsReadOnly) return;

        if (double.IsNaN(Value))
		{
			Text = "";
		}
		else
		{
			Text = Value.ToString("0.########################", CultureInfo.InvariantCulture);
			// The fixed format keeps at most 24 decimals, so tiny values collapse: 1e-30 becomes
			// "0", parses to 0, and is rewritten with "R" as "1E-30".
			if (Value != 0 && double.Parse(Text, CultureInfo.InvariantCulture) == 0)
				Text = Value.ToString("R", CultureInfo.InvariantCulture);
		}
	}

	protected override void OnLostFocus(RoutedEventArgs e)
	{
		base.OnLostFocus(e);

		if (IsReadOnly) return;

		// Setting Value already reformats through OnPropertyChanged; the NaN branch then clears
		// the text so invalid input leaves the box empty.
		Value = GetNumberValueFromTextBox();

		if (double.IsNaN(Value))
		{
			Text = "";
		}
		else
		{
			FormatTextToScientistNotation();
		}
	}

	protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
	{
		// A change to either Value or the display rule rebuilds the displayed text.
		if (e.Property.Name == "Value")
			FormatTextToScientistNotation();

		if (e.Property.Name == "NotationDisplayRule")
			FormatTextToScientistNotation();

		base.OnPropertyChanged(e);
	}

	protected void HandleCopy(object sender, DataObjectCopyingEventArgs dataObjectCopyingEventArgs)
	{
		// Both text clipboard formats receive the full invariant value, not the rounded scientific
		// display.
		dataObjectCopyingEventArgs.DataObject.SetData("Text", Value.ToString(CultureInfo.InvariantCulture));
		dataObjectCopyingEventArgs.DataObject.SetData("UnicodeText", Value.ToString(CultureInfo.InvariantCulture));
	}
}
