using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace GalviNor.Common.UI;

/// <summary>
/// Text box that commits its bound Text and moves focus onward on Enter, and can restore the source
/// value on Escape.
/// </summary>
public class CustomTextBox : TextBox
{
    public static readonly DependencyProperty AllowAutomaticRaisePropertyChangedProperty = DependencyProperty
        .Register("AllowAutomaticRaisePropertyChanged",
            typeof(bool),
            typeof(CustomTextBox),
            new PropertyMetadata(true)
        );

    /// <summary>
    /// The registered name must match the ResetTextOnEscape wrapper for XAML bindings to resolve
    /// it.
    /// </summary>
    public static readonly DependencyProperty ResetTextOnEscapeKeyProperty = DependencyProperty
        .Register("ResetTextOnEscape", typeof(bool),
            typeof(CustomTextBox),
            new PropertyMetadata(false)
        );


    public bool AllowAutomaticRaisePropertyChanged
    {
        get => (bool)GetValue(AllowAutomaticRaisePropertyChangedProperty);
        set => SetValue(AllowAutomaticRaisePropertyChangedProperty, value);
    }

    public bool ResetTextOnEscape
    {
        get => (bool)GetValue(ResetTextOnEscapeKeyProperty);
        set => SetValue(ResetTextOnEscapeKeyProperty, value);
    }

    public CustomTextBox()
    {
        PreviewKeyDown += SubmitTextBox_PreviewKeyDown;
        AllowAutomaticRaisePropertyChanged = true;
    }

    /// <summary>
    /// Accepts either '.' or ',' as the decimal separator. Text that parses to a nonzero number
    /// under the current culture, without group separators, is returned as is; text that does not
    /// parse there is read in the invariant culture, where ',' groups thousands as in "1,234.5".
    /// Zero or failed text is retried with the separators swapped. The text "NaN" counts as zero,
    /// and 0 is returned when no attempt parses.
    /// </summary>
    protected double ParseDoubleFromUi(string textFromUi)
    {
        if (textFromUi.Equals("NaN"))
        {
            textFromUi = "0.0";
        }

        if (!double.TryParse(textFromUi, NumberStyles.Float, CultureInfo.CurrentCulture, out var value))
        {
            double.TryParse(textFromUi, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out value);
        }
        if (value != 0d)
        {
            return value;
        }

        if (textFromUi.Contains("."))
        {
            double.TryParse(textFromUi.Replace('.', ','), out value);
        }
        else
        {
            double.TryParse(textFromUi.Replace(',', '.'), out value);
        }

        return value;
    }

    /// <summary>
    /// Walks up to the nearest focusable input ancestor and clears its focus visual style, so
    /// giving it focus on Escape draws no focus rectangle. Such an ancestor must exist, since the
    /// loop has no other stop.
    /// </summary>
    private FrameworkElement FindInputElementParent()
    {
        DependencyObject parent = VisualTreeHelper.GetParent(this);
        while (parent is not IInputElement { Focusable: true })
        {
            parent = VisualTreeHelper.GetParent(parent);
        }

        parent.SetValue(FrameworkElement.FocusVisualStyleProperty, null);

        return parent as FrameworkElement;
    }

    /// <summary>
    /// Focus moves to the next element on Enter even when AllowAutomaticRaisePropertyChanged is
    /// false; only the source update depends on it.
    /// </summary>
    private void SubmitTextBox_PreviewKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key != Key.Enter)
        {
            return;
        }

        if (AllowAutomaticRaisePropertyChanged)
        {
            var TextExpression = GetBindingExpression(TextProperty);
            TextExpression?.UpdateSource();
        }

        MoveToNextUiElement(e);
    }

    protected override void OnKeyDown(KeyEventArgs e)
    {
        if (e.Key != Key.Enter)
        {
            return;
        }

        // The event is handled here so that the GridView doesn't
        // perform anything with the event
        e.Handled = true;

        var request = new TraversalRequest(FocusNavigationDirection.Next);

        if (Keyboard.FocusedElement is UIElement focusedElement
            && focusedElement.MoveFocus(request))
        {
            e.Handled = true;
        }

        base.OnKeyDown(e);
    }

    /// <summary>
    /// When nothing has focus or there is no next element, the event is left unhandled and
    /// continues along its route.
    /// </summary>
    private static void MoveToNextUiElement(KeyEventArgs e)
    {
        var request = new TraversalRequest(FocusNavigationDirection.Next);
        
        // Gets the element with keyboard focus.
        if (!(Keyboard.FocusedElement is UIElement elementWithFocus)
            || !elementWithFocus.MoveFocus(request))
        {
            return;
        }

        // The event is handled here so that the GridView doesn't
        // perform anything with the event
        e.Handled = true;
    }

    /// <summary>
    /// UpdateTarget reloads Text from the source, discarding typing that was never committed.
    /// Logical focus in the ancestor's focus scope then moves to that ancestor, taking it off this
    /// box.
    /// </summary>
    protected override void OnKeyUp(KeyEventArgs e)
    {
        if (ResetTextOnEscape && e.Key == Key.Escape)
        {
            var textExpression = GetBindingExpression(TextProperty);
            textExpression?.UpdateTarget();
            var parent = FindInputElementParent();
            FocusManager.SetFocusedElement(FocusManager.GetFocusScope(parent), parent);

            e.Handled = true;
        }

        base.OnKeyUp(e);
    }
}
