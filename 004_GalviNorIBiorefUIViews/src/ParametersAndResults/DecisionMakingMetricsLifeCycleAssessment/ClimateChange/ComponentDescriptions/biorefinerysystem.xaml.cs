/*
 * Builds the climate-change component-description view for BiorefinerySystem; the constructor only
 * loads the paired XAML through InitializeComponent.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment.ClimateChange.ComponentDescriptions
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
