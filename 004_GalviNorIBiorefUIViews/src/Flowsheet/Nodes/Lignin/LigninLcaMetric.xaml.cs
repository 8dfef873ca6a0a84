/*
 * Code-behind for the LigninLcaMetric user control; the constructor only loads its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Lignin
{
    public partial class LigninLcaMetric : UserControl
    {
        public LigninLcaMetric()
        {
            InitializeComponent();
        }
    }
}
