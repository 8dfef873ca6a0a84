/*
 * Code-behind for the validation bar, which pins its error Popup open only while the pointer rests
 * on the error button.
 */
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults
{
    /// <summary>
    /// Interaction logic for ValidationBar.xaml
    /// </summary>
    public partial class ValidationBar : UserControl
    {
        public ValidationBar()
        {
            InitializeComponent();
        }

        private void HandleErrorButtonMouseEnter(object sender, MouseEventArgs e)
        {
            Popup.StaysOpen = true;
        }

        /// <summary>
        /// Once the pointer leaves, an outside click closes the popup.
        /// </summary>
        private void HandleErrorButtonMouseLeave(object sender, MouseEventArgs e)
        {
            Popup.StaysOpen = false;
        }
    }
}
