/*
 * A WPF user control built from its XAML; the constructor loads that markup and does nothing else.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for NaturalGasReforming.xaml
    /// </summary>
    public partial class NaturalGasReforming : System.Windows.Controls.UserControl
    {
        public NaturalGasReforming()
        {
            InitializeComponent();
        }
    }
}
