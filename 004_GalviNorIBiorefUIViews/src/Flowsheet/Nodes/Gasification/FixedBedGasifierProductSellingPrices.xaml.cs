/*
 * WPF user control with no code-behind logic; its layout and bindings come entirely from its XAML
 * markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for FixedBedGasifierProductSellingPrices.xaml
    /// </summary>
    public partial class FixedBedGasifierProductSellingPrices : UserControl
    {
        public FixedBedGasifierProductSellingPrices()
        {
            // Must run before named elements are touched.
            InitializeComponent();
        }
    }
}
