/*
 * Code-behind for a WPF user control; everything visible is defined in the paired XAML, and the
 * constructor just loads it.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for NaturalGasReformingProcessOperatingInput.xaml
    /// </summary>
    public partial class NaturalGasReformingProcessOperatingInput : System.Windows.Controls.UserControl
    {
        public NaturalGasReformingProcessOperatingInput()
        {
            InitializeComponent();
        }
    }
}
