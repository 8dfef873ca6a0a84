using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    /// <summary>
    /// Interaction logic for TMPMillOpex.xaml
    /// </summary>
    public partial class TMPMillOpex : UserControl
    {
        public TMPMillOpex()
        {
            // Builds the tree from the XAML; named elements exist only afterwards.
            InitializeComponent();
        }
    }
}
