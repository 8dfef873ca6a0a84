/*
 * Code-behind for a WPF user control; its constructor calls InitializeComponent so the paired XAML
 * elements exist after construction.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEconomic.Profitability.ComponentValues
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
