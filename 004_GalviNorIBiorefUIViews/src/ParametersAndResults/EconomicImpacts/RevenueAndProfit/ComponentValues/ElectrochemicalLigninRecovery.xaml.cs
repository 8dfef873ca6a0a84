/*
 * Code-behind for a user control; construction just applies its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for ElectrochemicalLigninRecovery.xaml
/// </summary>
public partial class ElectrochemicalLigninRecovery : UserControl
{
    public ElectrochemicalLigninRecovery()
    {
        // Without it, the control would show nothing.
        InitializeComponent();
    }
}
