/*
 * Code-behind for a WPF user control whose content is declared in XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMillRejectLines.
    /// </summary>
    public partial class TMPMillRejectLines : UserControl
    {
        public TMPMillRejectLines()
        {
            // Must run before any element named in the markup is touched.
            this.InitializeComponent();
        }
    }
}
