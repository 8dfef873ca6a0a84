/*
 * Creates the ecosystem-quality component-values HostSiteBiorefinerySystem view; its constructor
 * does nothing beyond loading the matching XAML through InitializeComponent.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.EcosystemQuality.ComponentValues
{
    /// <summary>
    /// Interaction logic for HostSiteBiorefinerySystem.xaml
    /// </summary>
    public partial class HostSiteBiorefinerySystem
    {
        public HostSiteBiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
