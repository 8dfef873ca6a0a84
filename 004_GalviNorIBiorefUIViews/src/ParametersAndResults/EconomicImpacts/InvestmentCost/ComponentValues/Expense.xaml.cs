using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.InvestmentCost.ComponentValues;

/// <summary>
/// Interaction logic for Expense.xaml
/// </summary>
public partial class Expense : UserControl
{
    public Expense()
    {
        // Same class name as ComponentDescriptions.Expense, so markup must map this namespace.
        InitializeComponent();
    }
}
