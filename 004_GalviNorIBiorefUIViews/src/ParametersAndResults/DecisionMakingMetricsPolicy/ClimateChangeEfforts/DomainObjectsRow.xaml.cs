/*
 * WPF ItemsControl subclass for one row, defined in its own XAML; the constructor loads that
 * markup, and the shown C# adds no item-handling logic.
 */
using System.Windows.Controls;
using System.Windows;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.ClimateChangeEfforts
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
