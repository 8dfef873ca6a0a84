/*
 * Code-behind for a WPF user control whose constructor calls InitializeComponent, which loads the
 * elements declared in its paired XAML markup before the control is shown.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEconomic.Profitability.ComponentDescriptions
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
