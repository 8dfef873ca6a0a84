/*
 * A left press copies the button's Background into Tag and writes it to any Tag binding source,
 * passing the clicked brush outward.
 */
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Controls.ColorPicker
{
    public class PredefinedColorButton : Button
    {
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            base.OnMouseDown(e);

            // Right and middle presses still run the base handling but leave Tag unchanged.
            if (e.ChangedButton == MouseButton.Left)
            {
                Tag = this.Background;
                System.Windows.Data.BindingExpression bindingExpression = System.Windows.Data.BindingOperations.GetBindingExpression(this, PredefinedColorButton.TagProperty);
                if (bindingExpression != null)
                {
                    bindingExpression.UpdateSource();
                }
            }
        }
    }
}
