/*
 * Subclasses WPF ItemsControl so the row is defined in its own XAML, which the constructor loads;
 * items and their presentation come from that markup or from whoever uses the control.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.BioeconomyDevelopment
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
