/*
 * Holds no logic of its own: the user control's content lives in XAML, which the constructor
 * loads.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for NaturalGasReformingOpex.xaml
    /// </summary>
    public partial class NaturalGasReformingOpex : System.Windows.Controls.UserControl
    {
        public NaturalGasReformingOpex()
        {
            InitializeComponent();
        }
    }
}
