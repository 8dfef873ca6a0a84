/*
 * Code-behind for a WPF user control; all of its visual content is declared in XAML.
 */
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Socioeconomic.ComponentValues
{
    /// <summary>
    /// Interaction logic for HostSiteBiorefinerySystem.xaml
    /// </summary>
    public partial class HostSiteBiorefinerySystem : UserControl
    {
        public HostSiteBiorefinerySystem()
        {
            // Builds that content; named elements are unset before this call.
            InitializeComponent();
        }
    }
}
