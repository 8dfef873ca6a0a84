/*
 * Read-only text block that shows a double in scientific notation, using the formatting helper in
 * Util with the chosen display rule. The text is rebuilt when Value changes, through the change
 * callback and the CLR setter, and again when the control loads.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.Common.Enum;
using GalviNor.Common.Util;

namespace GalviNor.Common.UI;

public class ScientificTextBlock : TextBlock
{
	/// <summary>
	/// Defaults to NaN, and every change runs HandleValuePropertyChanged, so bindings that skip the
	/// CLR setter still refresh Text.
	/// </summary>
	public static readonly DependencyProperty ValueProperty = DependencyProperty.Register("Value", typeof(double),  typeof(ScientificTextBlock), new FrameworkPropertyMetadata(double.NaN, HandleValuePropertyChanged));

	public double Value
	{
		get => (double)GetValue(ValueProperty);
		set
		{
			SetValue(ValueProperty, value);
			FormatTextToScientistNotation();
		}
	}

	/// <summary>
	/// Defaults to All; changing it does not rebuild Text by itself.
	/// </summary>
	public static readonly DependencyProperty NotationDisplayRuleProperty = DependencyProperty.Register("NotationDisplayRule", typeof(ScientificDisplayRules), typeof(ScientificTextBlock), new FrameworkPropertyMetadata(ScientificDisplayRules.All));
	public ScientificDisplayRules NotationDisplayRule
	{
		get => (ScientificDisplayRules)GetValue(NotationDisplayRuleProperty);
		set => SetValue(NotationDisplayRuleProperty, value);
	}


	public ScientificTextBlock()
	{
		// Formatting on load makes Text reflect values and rules applied before the control was
		// loaded.
		Loaded += OnLoaded;
	}

	protected void FormatTextToScientistNotation()
    {
        Text =  Util.Util.FormatTextToScientistNotation(NotationDisplayRule, Value);
    }
    
    private void OnLoaded(object sender, RoutedEventArgs routedEventArgs)
    {
        FormatTextToScientistNotation();
    }

    private static void HandleValuePropertyChanged(object sender, DependencyPropertyChangedEventArgs e)
	{
		ScientificTextBlock scientificTextBlock = (ScientificTextBlock) sender;
		if(scientificTextBlock is null) return;
		
		scientificTextBlock.Text = Util.Util.FormatTextToScientistNotation(scientificTextBlock.NotationDisplayRule, scientificTextBlock.Value);
	}
}
