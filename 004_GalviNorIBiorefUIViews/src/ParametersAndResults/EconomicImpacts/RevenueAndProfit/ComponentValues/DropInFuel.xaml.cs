using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for DropInFuel.xaml
/// </summary>
public partial class DropInFuel : UserControl
{
    public DropInFuel()
    {
        // Loads DropInFuel.xaml; named elements are usable only after this returns.
        InitializeComponent();
    }
}
