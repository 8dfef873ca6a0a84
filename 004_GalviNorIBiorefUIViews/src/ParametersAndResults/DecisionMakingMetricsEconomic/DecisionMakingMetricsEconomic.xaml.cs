/*
 * Code-behind for a WPF user control; its constructor calls InitializeComponent to load the paired
 * XAML.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEconomic
{
    public partial class DecisionMakingMetricsEconomic : UserControl
    {
        public DecisionMakingMetricsEconomic()
        {
            InitializeComponent();
        }
    }
}
