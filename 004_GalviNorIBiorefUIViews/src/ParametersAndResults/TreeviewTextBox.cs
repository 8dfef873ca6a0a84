using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults
{
	/// <summary>
	/// TextBox that allows keyboard numpad "-" and "+" to be used to insert "-" and "+" into its text
	/// </summary>
	public class TreeviewTextBox : ScientificTextBox
	{
		public TreeviewTextBox()
		{
			this.KeyDown += NumpadTextBox_KeyDown;
		}

		private void NumpadTextBox_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
		{
			if (e.Key != Key.Add && e.Key != Key.Subtract)
			{
				return;
			}

			if (IsReadOnly)
			{
				// Still consumed when read-only, so the key changes nothing and does not reach
				// later handlers.
				e.Handled = true;
				return;
			}

			var symbolToInsert = e.Key == Key.Add ? "+" : "-";

			if (SelectionLength == 0)
			{
				// no selection, just insert symbol at caret location
				var insertPosition = CaretIndex;
				this.Text = this.Text.Insert(insertPosition, symbolToInsert);
				// Assigning Text moves the caret, so it is put back just after the inserted sign.
				this.CaretIndex = insertPosition + 1;
			}
			else
			{
				// there's a selection, replace selection with symbol
				var selectionStart = this.SelectionStart;
				var selectionLength = this.SelectionLength;
				// Example: "12.5" with "2." selected (start 1, length 2) and minus gives "1-5",
				// caret 2.
				string newText = this.Text.Substring(0, selectionStart);
				newText += symbolToInsert;
				newText += this.Text.Substring(selectionStart + selectionLength);
				this.Text = newText;

				// set appropriate caret position
				this.CaretIndex = selectionStart + 1;
			}

			// mark as handled so the key doesn't also get inserted
			e.Handled = true;
		}
	}
}
