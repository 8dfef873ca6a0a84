/*
 * Code-behind for a WPF user control that keeps a named Popup from closing while the pointer is
 * over a list, and closes it once that list is clicked.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Fuel
{
    ///<summary>
    /// Interaction logic for FuelParameters.xaml
    ///</summary>
    public partial class FuelParameters : UserControl
    {
        public FuelParameters()
        {
            InitializeComponent();
        }

        /// <summary>
        /// With StaysOpen true, clicks outside the popup no longer dismiss it while the pointer is
        /// inside the list.
        /// </summary>
        private void HandleFuelListMouseEnter(object sender, MouseEventArgs e)
        {
            Popup.StaysOpen = true;
        }

        /// <summary>
        /// Restores outside-click dismissal once the pointer leaves the list.
        /// </summary>
        private void HandleFuelListMouseLeave(object sender, MouseEventArgs e)
        {
            Popup.StaysOpen = false;
        }
        /// <summary>
        /// Closes the popup directly, whatever StaysOpen is set to.
        /// </summary>
        private void FuelListBox_Click(object sender, RoutedEventArgs e)
        {
            Popup.IsOpen = false;
        }
    }
}
