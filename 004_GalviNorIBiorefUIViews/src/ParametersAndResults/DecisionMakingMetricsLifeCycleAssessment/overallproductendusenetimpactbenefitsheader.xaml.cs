/*
 * Creates the OverallProductEndUseNetImpactBenefitsHeader view; its constructor only loads the
 * paired XAML through InitializeComponent and defines nothing else.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment
{
    /// <summary>
    /// Interaction logic for OverallProductEndUseNetImpactBenefitsHeader.xaml
    /// </summary>
    public partial class OverallProductEndUseNetImpactBenefitsHeader
    {
        public OverallProductEndUseNetImpactBenefitsHeader()
        {
            InitializeComponent();
        }
    }
}
