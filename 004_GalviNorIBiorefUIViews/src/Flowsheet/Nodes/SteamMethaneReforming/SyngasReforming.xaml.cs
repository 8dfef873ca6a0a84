/*
 * Thin code-behind for a WPF user control whose content is declared in XAML and loaded on
 * construction.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SyngasReforming.xaml
    /// </summary>
    public partial class SyngasReforming : System.Windows.Controls.UserControl
    {
        public SyngasReforming()
        {
            InitializeComponent();
        }
    }
}
