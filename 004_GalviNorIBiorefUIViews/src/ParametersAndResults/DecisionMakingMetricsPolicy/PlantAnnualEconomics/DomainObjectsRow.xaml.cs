/*
 * WPF ItemsControl subclass whose row is defined in its XAML; the constructor loads that markup,
 * and the C# adds no item logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.PlantAnnualEconomics
{
    /// <summary>
    /// Interaction logic for DomainObjectsRow.xaml
    /// </summary>
    public partial class DomainObjectsRow : ItemsControl
    {
        public DomainObjectsRow()
        {
            InitializeComponent();
        }
    }
}
