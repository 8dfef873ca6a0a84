/*
 * Code-behind for the LignoBoostProcessOperatingInput WPF user control; its constructor loads the
 * control's XAML-defined content through InitializeComponent.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Lignin
{
    public partial class LignoBoostProcessOperatingInput : UserControl
    {
        public LignoBoostProcessOperatingInput()
        {
            InitializeComponent();
        }

        private void ComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }
    }
}
