/*
 * Code-behind for the SteamMethaneReformingLcaMetrics WPF user control; its constructor only loads
 * the control's XAML-defined content through InitializeComponent.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SteamMethaneReformingLcaMetrics.xaml
    /// </summary>
    public partial class SteamMethaneReformingLcaMetrics : UserControl
    {
        public SteamMethaneReformingLcaMetrics()
        {
            InitializeComponent();
        }
    }
}
