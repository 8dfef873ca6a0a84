/*
 * Creates the TotalImpactIncrementalBenefitsHeader view; apart from loading its XAML in the
 * constructor, all behaviour is inherited from SubHeaderColumn.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment
{
    /// <summary>
    /// Interaction logic for TotalImpactIncrementalBenefitsHeader.xaml
    /// </summary>
    public partial class TotalImpactIncrementalBenefitsHeader : SubHeaderColumn
    {
        public TotalImpactIncrementalBenefitsHeader()
        {
            InitializeComponent();
        }
    }
}
