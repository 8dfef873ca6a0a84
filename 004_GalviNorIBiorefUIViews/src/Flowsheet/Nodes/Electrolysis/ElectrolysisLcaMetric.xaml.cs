/*
 * Backs a WPF user control defined in XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electrolysis
{
    /// <summary>
    /// Interaction logic for ElectrolysisLcaMetric.xaml
    /// </summary>
    public partial class ElectrolysisLcaMetric : System.Windows.Controls.UserControl
    {
        public ElectrolysisLcaMetric()
        {
            // Must run first so that named elements from the markup exist before anything touches
            // them.
            InitializeComponent();
        }
    }
}
