using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{

    ///<summary>
    /// Interaction logic for TertiaryRefiner.xaml
    ///</summary>
    public partial class TertiaryRefiner : UserControl
    {
        public TertiaryRefiner()
        {
            // Builds the tree from the XAML; named elements exist only afterwards.
            InitializeComponent();
        }

    }
}
