/*
 * Code-behind for a user control defined entirely by its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for HybridGasifier.xaml
/// </summary>
public partial class HybridGasifier : UserControl
{
    public HybridGasifier()
    {
        // Builds that content at construction.
        InitializeComponent();
    }
}
