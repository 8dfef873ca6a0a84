/*
 * A combo box that pushes its bound Text to the binding source when Enter is pressed, but only
 * while AllowAutomaticRaisePropertyChanged is true. Other keys, or Enter with the flag off, leave
 * the binding to its own update trigger.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.Common.UI;

public class CustomComboBox : ComboBox
{
    public static readonly DependencyProperty AllowAutomaticRaisePropertyChangedProperty = DependencyProperty
        .Register("AllowAutomaticRaisePropertyChanged",
            typeof(bool),
            typeof(CustomComboBox),
            new PropertyMetadata(true)
        );

    public bool AllowAutomaticRaisePropertyChanged
    {
        get => (bool)GetValue(AllowAutomaticRaisePropertyChangedProperty);
        set => SetValue(AllowAutomaticRaisePropertyChangedProperty, value);
    }

    public CustomComboBox()
    {
        PreviewKeyDown += SubmitText_PreviewKeyDown;
        AllowAutomaticRaisePropertyChanged = true;
    }

    private void SubmitText_PreviewKeyDown(object sender, KeyEventArgs e)
    {
        if (e.Key != Key.Enter || !AllowAutomaticRaisePropertyChanged)
        {
            return;
        }

        // If Text has no binding, the expression is null and the update is skipped.
        var TextExpression = GetBindingExpression(TextProperty);
        TextExpression?.UpdateSource();
    }
}
