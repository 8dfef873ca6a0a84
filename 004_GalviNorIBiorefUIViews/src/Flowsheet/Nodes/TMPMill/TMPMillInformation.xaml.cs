/*
 * Backs a WPF user control whose content is declared entirely in XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMillInformation.
    /// </summary>
    public partial class TMPMillInformation : UserControl
    {
        public TMPMillInformation()
        {
            // Builds the visual tree from the paired markup file.
            this.InitializeComponent();
        }
    }
}
