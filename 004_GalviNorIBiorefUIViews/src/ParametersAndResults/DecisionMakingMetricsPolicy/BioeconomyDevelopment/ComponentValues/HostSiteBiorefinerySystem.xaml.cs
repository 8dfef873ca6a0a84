/*
 * Code-behind for a WPF user control that holds no C# logic beyond loading the content its XAML
 * declares.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.BioeconomyDevelopment.ComponentValues
{
    public partial class HostSiteBiorefinerySystem : UserControl
    {
        public HostSiteBiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
