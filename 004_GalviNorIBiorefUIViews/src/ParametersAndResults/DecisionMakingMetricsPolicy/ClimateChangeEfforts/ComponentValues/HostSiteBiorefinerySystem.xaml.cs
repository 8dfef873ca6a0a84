/*
 * Code-behind for a WPF user control; the constructor loads the XAML, and no other C# logic is
 * added.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.ClimateChangeEfforts.ComponentValues
{
    public partial class HostSiteBiorefinerySystem : UserControl
    {
        public HostSiteBiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
