/*
 * Code-behind for a WPF ItemsControl subclass; its constructor calls InitializeComponent to apply
 * the settings declared in the paired XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEnvironmentalPerformance.StressOnEnvironment
{
    /// <summary>
    /// Logique d'interaction pour DomainObjectsRow.xaml
    /// </summary>
    public partial class DomainObjectsRow : ItemsControl
    {
        public DomainObjectsRow()
        {
            InitializeComponent();
        }
    }
}
