/*
 * Backs a WPF user control whose layout lives only in its XAML markup.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMillPowerBoilers.xaml
    /// </summary>
    public partial class TMPMillPowerBoilers : UserControl
    {
        public TMPMillPowerBoilers()
        {
            // Loads the markup; without it the control shows nothing.
            this.InitializeComponent();
        }
    }
}
