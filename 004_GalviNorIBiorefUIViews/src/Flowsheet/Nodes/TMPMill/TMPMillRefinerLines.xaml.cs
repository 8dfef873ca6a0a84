/*
 * Supports a WPF user control that holds no state and only loads its XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMillRefinerLines.
    /// </summary>
    public partial class TMPMillRefinerLines : UserControl
    {
        public TMPMillRefinerLines()
        {
            // Creates the elements declared in the paired markup.
            this.InitializeComponent();
        }
    }
}
