/*
 * Code-behind for a WPF user control whose constructor calls InitializeComponent, which loads the
 * elements declared in its paired XAML markup before use.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEnvironmentalPerformance.StressOnEnvironment.ComponentDescriptions
{
    /// <summary>
    /// Logique d'interaction pour BiorefinerySystem.xaml
    /// </summary>
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
