/*
 * Code-behind for a WPF user control whose constructor calls InitializeComponent, building the
 * visual elements declared in the matching XAML file.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEconomic.Profitability.ComponentValues
{
    /// <summary>
    /// Logique d'interaction pour HostSiteBiorefinerySystem.xaml
    /// </summary>
    public partial class HostSiteBiorefinerySystem : UserControl
    {
        public HostSiteBiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
