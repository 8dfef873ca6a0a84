/*
 * Code-behind for the LigninOpex user control; the constructor only loads its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Lignin
{
    public partial class LigninOpex: UserControl
    {
        public LigninOpex()
        {
            InitializeComponent();
        }
    }

}
