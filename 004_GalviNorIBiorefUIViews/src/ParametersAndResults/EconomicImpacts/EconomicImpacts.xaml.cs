using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts;

/// <summary>
/// Interaction logic for EconomicImpacts.xaml
/// </summary>
public partial class EconomicImpacts :UserControl
{
    public EconomicImpacts()
    {
        // Loads EconomicImpacts.xaml; named elements stay null until this call returns.
        InitializeComponent();
    }
}
