/*
 * WPF user control with no logic; its content comes entirely from the matching XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for BiocrudeLcaMetrics.xaml
    /// </summary>
    public partial class BiocrudeLcaMetrics : UserControl
    {
        public BiocrudeLcaMetrics()
        {
            // Without this call nothing is displayed.
            InitializeComponent();
        }
    }
}
