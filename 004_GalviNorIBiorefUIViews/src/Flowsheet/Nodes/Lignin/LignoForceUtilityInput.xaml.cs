/*
 * Code-behind for the LignoForceUtilityInput user control; the constructor only loads its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Lignin
{
    public partial class LignoForceUtilityInput : UserControl
    {
        public LignoForceUtilityInput()
        {
            InitializeComponent();
        }
    }
}
