/*
 * Code-behind for the LignoBoost WPF user control; its constructor loads the control's XAML
 * content through InitializeComponent.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Lignin
{
    /// <summary>
    /// Interaction logic for LignoBoost.xaml
    /// </summary>
    public partial class LignoBoost : UserControl
    {
        public LignoBoost()
        {
            InitializeComponent();
        }

        private void DataGrid_AddingNewItem(object sender, AddingNewItemEventArgs e)
        {

        }
    }
}
