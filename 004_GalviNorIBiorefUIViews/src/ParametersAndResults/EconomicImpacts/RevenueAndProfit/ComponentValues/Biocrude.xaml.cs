using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for Biocrude.xaml
/// </summary>
public partial class Biocrude : UserControl
{
    /// <summary>
    /// Turn this into a block body before adding setup that must follow InitializeComponent.
    /// </summary>
    public Biocrude() => InitializeComponent();
}
