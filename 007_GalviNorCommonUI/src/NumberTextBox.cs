/*
 * A text box that accepts only numeric-looking text. After each change the text is checked with
 * ValidateInput. If the check fails, the text and caret saved at the last KeyDown are restored.
 * The box selects all text on focus, including on the first mouse click. It shows its text as a
 * tooltip while the mouse is over it.
 */
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.Common.UI;

public class NumberTextBox : CustomTextBox
{
    protected ToolTip _ToolTip;

    protected string _MementoText;

    private int _MementoCaret;

    public NumberTextBox()
    {
        KeyDown += NumberTextBox_KeyDown;
    }

    protected virtual bool ValidateInput(string text)
    {
        // Accepts an optional '-', then digits, then at most one '.' followed by digits. "" and
        // "-." also match, so partial input can be typed.
        var regex = new Regex(@"^-?[0-9]*(?:\.[0-9]*)?$");

        return regex.IsMatch(text);
    }

    protected void ValidateDouble()
    {
        if (double.IsNaN(ParseDoubleFromUi(Text)))
        {
            Text = "";

            _MementoText = Text;
            _MementoCaret = CaretIndex;
        }
    }

    protected virtual void OpenToolTip()
    {
        if (Text != "")
        {
            _ToolTip = new ToolTip
            {
                Content = Text,
                IsOpen = true
            };
        }
    }

    protected virtual void CloseToolTip()
    {
        if (_ToolTip != null)
        {
            _ToolTip.IsOpen = false;
        }
    }

    protected override void OnGotFocus(RoutedEventArgs e)
    {
        base.OnGotFocus(e);

        SelectAll();
    }

    protected override void OnLostFocus(RoutedEventArgs e)
    {
        if (!IsReadOnly)
        {
            ValidateDouble();
        }

        base.OnLostFocus(e);
    }

    protected override void OnPreviewMouseDown(MouseButtonEventArgs e)
    {
        if (IsKeyboardFocusWithin)
        {
            return;
        }
        // The first click is consumed so that caret placement does not undo SelectAll. Once the
        // box has focus, clicks behave normally.
        e.Handled = true;
        Focus();
        SelectAll();
    }

    protected override void OnTextChanged(TextChangedEventArgs e)
    {
        base.OnTextChanged(e);

        if (ValidateInput(Text))
        {
            return;
        }

        Text = _MementoText;
        CaretIndex = _MementoCaret;
    }

    private void NumberTextBox_KeyDown(object sender, KeyEventArgs e)
    {
        _MementoText = Text;
        _MementoCaret = CaretIndex;
    }

    protected override void OnMouseEnter(MouseEventArgs e)
    {
        OpenToolTip();

        base.OnMouseEnter(e);
    }

    protected override void OnMouseLeave(MouseEventArgs e)
    {
        CloseToolTip();

        base.OnMouseLeave(e);
    }
}
