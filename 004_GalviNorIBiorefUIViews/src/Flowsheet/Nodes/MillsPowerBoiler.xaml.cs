/*
 * Code-behind for a WPF user control whose constructor only loads its XAML, with no added logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{

    ///<summary>
    /// Interaction logic for MillsPowerBoiler.xaml
    ///</summary>
    public partial class MillsPowerBoiler : UserControl
    {
        public MillsPowerBoiler()
        {
            InitializeComponent();
        }

    }
}
