/*
 * Code-behind that only builds the control from its XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.InvestmentCost.ComponentValues;

/// <summary>
/// Interaction logic for BiorefinerySystem.xaml
/// </summary>
public partial class BiorefinerySystem : UserControl
{
    public BiorefinerySystem()
    {
        // Needed before named elements exist.
        InitializeComponent();
    }
}
