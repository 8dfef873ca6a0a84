/*
 * Code-behind for a WPF user control with no logic beyond loading its XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMillLcaMetrics.
    /// </summary>
    public partial class TMPMillLcaMetrics : UserControl
    {
        public TMPMillLcaMetrics()
        {
            // Named elements in the markup stay null until this runs.
            this.InitializeComponent();
        }
    }
}
