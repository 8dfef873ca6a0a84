/*
 * A content control that only adds a bindable IsReadOnly dependency property, false by default.
 * This class never reads the property itself.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.Common.UI;

public class CustomContentControl : ContentControl
{
    public static readonly DependencyProperty IsReadOnlyProperty = DependencyProperty.Register("IsReadOnly",
        typeof(bool),
        typeof(CustomContentControl),
        new PropertyMetadata(false)
    );

    public bool IsReadOnly
    {
        get => (bool)GetValue(IsReadOnlyProperty);
        set => SetValue(IsReadOnlyProperty, value);
    }
}
