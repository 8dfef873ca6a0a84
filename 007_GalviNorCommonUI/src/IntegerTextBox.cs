/*
 * A number text box for whole numbers. Input is limited to an optional leading minus and digits.
 * The text is kept in step with IntegerValue, a long that binds two-way by default. Text is
 * written from IntegerValue on load and whenever IntegerValue changes. On losing focus the text is
 * parsed back, and empty or unparsable text becomes 0. Copying puts IntegerValue's
 * invariant-culture form on the clipboard instead of the selected text.
 */
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace GalviNor.Common.UI;

public class IntegerTextBox : NumberTextBox
{
    /// <summary>
    /// The property is registered under the name "IntegerValue", which is what OnPropertyChanged's
    /// name check compares against.
    /// </summary>
    public static readonly DependencyProperty ValueProperty = DependencyProperty.Register("IntegerValue",
        typeof(long),
        typeof(IntegerTextBox),
        new FrameworkPropertyMetadata { BindsTwoWayByDefault = true, DefaultUpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged }
    );

    public long IntegerValue
    {
        get => (long)GetValue(ValueProperty);
        set => SetValue(ValueProperty, value);
    }

    public IntegerTextBox()
    {
        Loaded += OnLoaded;

        DataObject.AddCopyingHandler(this, HandleCopy);
    }

    protected override bool ValidateInput(string text)
    {
        // Empty text and a lone '-' both match, so they can be typed; OnLostFocus later turns them
        // into 0.
        var regex = new Regex(@"^-?[0-9]*$");
        return regex.IsMatch(text);
    }

    protected override void OpenToolTip()
    {
        if (!long.TryParse($"{IntegerValue}", out _))
        {
            return;
        }

        _ToolTip = new ToolTip
        {
            Content = IntegerValue.ToString(CultureInfo.InvariantCulture),
            IsOpen = true
        };
    }

    private long GetNumberValueFromTextBox()
    {
        if (!string.IsNullOrEmpty(Text))
        {
            return ParseInteger(Text);
        }

        return 0;
    }

    private long ParseInteger(string text)
    {
        if (long.TryParse(text, out var value))
        {
            return value;
        }

        return 0;
    }

    private void HandleCopy(object sender, DataObjectCopyingEventArgs dataObjectCopyingEventArgs)
    {
        dataObjectCopyingEventArgs.DataObject.SetData("Text", IntegerValue.ToString(CultureInfo.InvariantCulture));
        dataObjectCopyingEventArgs.DataObject.SetData("UnicodeText", IntegerValue.ToString(CultureInfo.InvariantCulture));
    }

    protected override void OnGotFocus(RoutedEventArgs e)
    {
        base.OnGotFocus(e);

        if (IsReadOnly)
        {
            return;
        }

        if (double.IsNaN(IntegerValue))
        {
            Text = "";
            return;
        }

        Text = IntegerValue.ToString(CultureInfo.InvariantCulture);
    }

    protected override void OnLostFocus(RoutedEventArgs e)
    {
        base.OnLostFocus(e);
        if (IsReadOnly)
            return;
        string mementoText = Text;
        IntegerValue = GetNumberValueFromTextBox();
        // For text such as "-" or "", IntegerValue becomes 0 and Text is set to "0" here. The
        // property change alone would not rewrite Text when IntegerValue was already 0.
        if (string.IsNullOrEmpty(mementoText) || !long.TryParse(mementoText, out var valueInInt))
            Text = "0";
    }

    protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
    {
        if (e.Property.Name == nameof(IntegerValue))
        {
            Text = IntegerValue.ToString(CultureInfo.InvariantCulture);
        }

        base.OnPropertyChanged(e);
    }

    private void OnLoaded(object sender, RoutedEventArgs routedEventArgs)
    {
        Text = IntegerValue.ToString(CultureInfo.InvariantCulture);
    }
}
