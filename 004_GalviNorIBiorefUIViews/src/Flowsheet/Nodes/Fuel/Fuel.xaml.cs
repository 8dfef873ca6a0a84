using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Fuel
{

    ///<summary>
    /// Interaction logic for Fuel.xaml
    ///</summary>
    public partial class Fuel : UserControl
    {
        public Fuel()
        {
            // Builds the tree from the XAML; named elements exist only afterwards.
            InitializeComponent();
        }
    }
}
