/*
 * Code-behind for a WPF user control; its elements come from the XAML, which the constructor loads
 * before anything else.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SyngasReformingProcessOperatingInput.xaml
    /// </summary>
    public partial class SyngasReformingProcessOperatingInput : System.Windows.Controls.UserControl
    {
        public SyngasReformingProcessOperatingInput()
        {
            InitializeComponent();
        }
    }
}
