/*
 * Builds the ecosystem-quality component-values BiorefinerySystem view; the constructor only loads
 * the paired XAML through InitializeComponent.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.EcosystemQuality.ComponentValues
{
    /// <summary>
    /// Interaction logic for BiorefinerySystem.xaml
    /// </summary>
    public partial class BiorefinerySystem
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
