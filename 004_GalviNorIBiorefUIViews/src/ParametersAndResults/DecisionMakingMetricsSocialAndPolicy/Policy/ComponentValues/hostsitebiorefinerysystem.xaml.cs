/*
 * Creates the policy component-values HostSiteBiorefinerySystem view; its constructor does nothing
 * beyond loading the matching XAML.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Policy.ComponentValues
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
