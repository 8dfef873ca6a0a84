/*
 * Code-behind for the SteamMethaneReformingUtilityInputs WPF user control; its constructor only
 * loads the control's XAML-defined content through InitializeComponent.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SteamMethaneReformingUtilityInputs.xaml
    /// </summary>
    public partial class SteamMethaneReformingUtilityInputs : UserControl
    {
        public SteamMethaneReformingUtilityInputs()
        {
            InitializeComponent();
        }
    }
}
