/*
 * Creates the human-health component-values BiorefinerySystem view; all its content comes from the
 * XAML that InitializeComponent loads.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.HumanHealth.ComponentValues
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
