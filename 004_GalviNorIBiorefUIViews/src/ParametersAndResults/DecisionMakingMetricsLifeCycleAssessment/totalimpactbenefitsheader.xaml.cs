/*
 * Creates the TotalImpactBenefitsHeader view; beyond loading its XAML, everything it offers is
 * inherited from SubHeaderColumn.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment
{

    /// <summary>
    /// Interaction logic for TotalImpactBenefitsHeader.xaml
    /// </summary>
    public partial class TotalImpactBenefitsHeader : SubHeaderColumn
    {
        public TotalImpactBenefitsHeader()
        {
            InitializeComponent();
        }
    }
}
