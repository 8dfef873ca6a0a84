/*
 * User control code-behind that only loads its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues
{
    /// <summary>
    /// Interaction logic for FixedBedGasifier.xaml
    /// </summary>
    public partial class FixedBedGasifier : UserControl
    {
        public FixedBedGasifier()
        {
            // Named elements from the markup are null until this runs.
            InitializeComponent();
        }
    }
}
