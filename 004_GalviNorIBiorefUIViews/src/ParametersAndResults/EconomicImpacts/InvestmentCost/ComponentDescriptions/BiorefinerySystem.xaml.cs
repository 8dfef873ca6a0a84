/*
 * Code-behind for a WPF user control with no logic of its own.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.InvestmentCost.ComponentDescriptions;

/// <summary>
/// Interaction logic for BiorefinerySystem.xaml
/// </summary>
public partial class BiorefinerySystem : UserControl
{
    public BiorefinerySystem()
    {
        // Loads the control's XAML-defined content.
        InitializeComponent();
    }
}
