/*
 * WPF user control holding no fields or handlers; the markup supplies everything.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for DiluteAcidHydrolysis.xaml
/// </summary>
public partial class DiluteAcidHydrolysis : UserControl
{
    public DiluteAcidHydrolysis()
    {
        // Loads that markup into this control.
        InitializeComponent();
    }
}
