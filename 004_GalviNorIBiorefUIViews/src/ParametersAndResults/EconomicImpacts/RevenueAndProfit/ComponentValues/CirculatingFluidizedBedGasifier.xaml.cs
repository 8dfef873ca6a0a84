/*
 * Stateless user control code-behind whose constructor only loads the XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for CirculatingFluidizedBedGasifier.xaml
/// </summary>
public partial class CirculatingFluidizedBedGasifier : UserControl
{
    public CirculatingFluidizedBedGasifier()
    {
        // Without this call the control renders empty.
        InitializeComponent();
    }
}
