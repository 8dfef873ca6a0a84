/*
 * Builds the human-health component-description view for BiorefinerySystem; the constructor only
 * loads the paired XAML through InitializeComponent.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.HumanHealth.ComponentDescriptions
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
