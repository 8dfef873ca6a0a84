/*
 * WPF user control with no logic of its own; its content comes entirely from the matching XAML
 * markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifierLcaMetrics.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifierLcaMetrics : UserControl
    {
        public CirculatingFluidizedBedGasifierLcaMetrics()
        {
            // Without this call the control would show no content.
            InitializeComponent();
        }
    }
}
