/*
 * Code-behind for a WPF user control defined wholly in XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for BiogasReforming.xaml
/// </summary>
public partial class BiogasReforming : UserControl
{
    public BiogasReforming()
    {
        // Builds the visual tree from markup.
        InitializeComponent();
    }
}
