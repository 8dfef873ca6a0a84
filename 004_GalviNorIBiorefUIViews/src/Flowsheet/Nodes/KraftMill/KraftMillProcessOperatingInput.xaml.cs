/*
 * Code-behind for a WPF user control; all of its visible content is declared in the XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for KraftMillProcessOperatingInput.
    /// </summary>
    public partial class KraftMillProcessOperatingInput : UserControl
    {
        public KraftMillProcessOperatingInput()
        {
            // Parses the linked XAML and builds the control's element tree.
            this.InitializeComponent();
        }
    }
}
