/*
 * Creates the ecosystem-quality DomainObjectsRow view; its constructor just loads the XAML markup
 * via InitializeComponent and adds no behaviour.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.EcosystemQuality
{
    /// <summary>
    /// Interaction logic for DomainObjectsRow.xaml
    /// </summary>
    public partial class DomainObjectsRow
    {
        public DomainObjectsRow()
        {
            InitializeComponent();
        }
    }
}
