using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for Alkaline.xaml
/// </summary>
public partial class Alkaline : UserControl
{
    public Alkaline()
    {
        // Code that touches named elements from Alkaline.xaml must come after this call.
        InitializeComponent();
    }
}
