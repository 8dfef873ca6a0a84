/*
 * Plain WPF user control code-behind with no logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for HostSiteSawmill.xaml
/// </summary>
public partial class HostSiteSawmill : UserControl
{
    public HostSiteSawmill()
    {
        // Applies the paired XAML markup to this control.
        InitializeComponent();
    }
}
