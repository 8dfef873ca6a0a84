/*
 * WPF user control with no behaviour of its own; its layout and bindings are declared entirely in
 * its XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifierProductSellingPrices.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifierProductSellingPrices : UserControl
    {
        public CirculatingFluidizedBedGasifierProductSellingPrices()
        {
            // Loads the markup; skipping it leaves the control empty.
            InitializeComponent();
        }
    }
}
