using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit;

/// <summary>
/// Interaction logic for DomainObjectsRow.xaml
/// </summary>
public partial class DomainObjectsRow : TreeViewItem
{
    /// <summary>
    /// Same name as InvestmentCost.DomainObjectsRow; the markup root must stay a TreeViewItem.
    /// </summary>
    public DomainObjectsRow()
    {
        InitializeComponent();
    }
}
