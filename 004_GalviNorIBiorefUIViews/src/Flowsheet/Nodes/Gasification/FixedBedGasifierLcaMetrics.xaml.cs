/*
 * WPF user control with no logic; the constructor only loads its XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for FixedBedGasifierLcaMetrics.xaml
    /// </summary>
    public partial class FixedBedGasifierLcaMetrics : UserControl
    {
        public FixedBedGasifierLcaMetrics()
        {
            // Without this call the control renders empty.
            InitializeComponent();
        }
    }
}
