/*
 * A WPF user control with its layout in XAML; its constructor only loads that markup.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SyngasReformingOpex.xaml
    /// </summary>
    public partial class SyngasReformingOpex : System.Windows.Controls.UserControl
    {
        public SyngasReformingOpex()
        {
            InitializeComponent();
        }
    }
}
