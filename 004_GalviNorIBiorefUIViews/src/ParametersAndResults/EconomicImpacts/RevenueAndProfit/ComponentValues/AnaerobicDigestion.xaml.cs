/*
 * WPF user control whose content comes entirely from its paired XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for AnaerobicDigestion.xaml
/// </summary>
public partial class AnaerobicDigestion : UserControl
{
    public AnaerobicDigestion()
    {
        // Applies that markup to this instance.
        InitializeComponent();
    }
}
