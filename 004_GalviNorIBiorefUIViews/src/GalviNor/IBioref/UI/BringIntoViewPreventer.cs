using System.Windows.Controls;

namespace GalviNor.IBioref.UI
{
    /// <summary>
    /// Décorator that handles the BringIntoView and prevents the default focus initiated by uncollapsing, after which the intended F focusing go right.
    /// </summary>
    public class BringIntoViewPreventer : Decorator
    {
        public BringIntoViewPreventer()
        {
            RequestBringIntoView += HandleOnRequestBringIntoView;
        }

        /// <summary>
        /// Every BringIntoView request from a descendant is marked handled, so ancestor
        /// ScrollViewers do not scroll to focused or uncollapsed children.
        /// </summary>
        private void HandleOnRequestBringIntoView(object sender, System.Windows.RequestBringIntoViewEventArgs e)
        {
            e.Handled = true;
        }
    }
}
