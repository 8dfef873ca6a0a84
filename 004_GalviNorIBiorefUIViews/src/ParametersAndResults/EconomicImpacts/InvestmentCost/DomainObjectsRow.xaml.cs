using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.InvestmentCost;

/// <summary>
/// Interaction logic for DomainObjectsRow.xaml
/// </summary>
public partial class DomainObjectsRow : TreeViewItem
{
    /// <summary>
    /// The markup root must also be a TreeViewItem to match this base class.
    /// </summary>
    public DomainObjectsRow()
    {
        InitializeComponent();
    }
}
