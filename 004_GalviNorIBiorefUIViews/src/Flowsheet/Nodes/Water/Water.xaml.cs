using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Water
{

    ///<summary>
    /// Interaction logic for Water.xaml
    ///</summary>
    public partial class Water : UserControl
    {
        public Water()
        {
            // Builds the tree from the XAML; named elements exist only afterwards.
            InitializeComponent();
        }

    }
}
