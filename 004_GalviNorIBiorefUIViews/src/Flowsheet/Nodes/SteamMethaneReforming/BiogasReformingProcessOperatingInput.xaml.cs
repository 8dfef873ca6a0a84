/*
 * Code-behind for a WPF user control whose whole appearance is declared in XAML and loaded in the
 * constructor.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for BiogasReformingProcessOperatingInput.xaml
    /// </summary>
    public partial class BiogasReformingProcessOperatingInput : System.Windows.Controls.UserControl
    {
        public BiogasReformingProcessOperatingInput()
        {
            InitializeComponent();
        }
    }
}
