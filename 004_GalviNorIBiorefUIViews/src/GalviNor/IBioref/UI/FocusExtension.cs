/*
 * Attached bool property that, when it changes to true on a TextBox, gives that box keyboard focus
 * and puts the caret after its last character.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI
{
    public class FocusExtension
    {
        public static readonly DependencyProperty IsFocusedProperty =
                DependencyProperty.RegisterAttached(
                    "IsFocused",
                    typeof(bool),
                    typeof(FocusExtension),
                    new UIPropertyMetadata(false, OnIsFocusedPropertyChanged));

        private const string IsFocusedPropertyName = "IsFocused";

        public static bool GetIsFocused(DependencyObject obj)
        {
            return (bool)obj.GetValue(IsFocusedProperty);
        }

        public static void SetIsFocused(DependencyObject obj, bool value)
        {
            obj.SetValue(IsFocusedProperty, value);
        }

        private static void OnIsFocusedPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var uie = (UIElement)d;
            // Only a change to true acts, and WPF raises this callback only when the value
            // differs, so setting true again while it is already true does not refocus.
            if ((bool)e.NewValue)
            {
                if (uie is TextBox)
                {
                    var txtbox = uie as TextBox;
                    txtbox.Focus();
                    // Start at Text.Length with length 0 selects nothing: for text "abc" the caret
                    // sits at index 3.
                    txtbox.Select(txtbox.Text.Length, 0);
                }
            }

        }
    }
}
