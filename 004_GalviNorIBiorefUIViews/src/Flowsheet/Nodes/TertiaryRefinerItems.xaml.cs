/*
 * WPF user control code-behind; the constructor loads the paired XAML markup and nothing else.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{

    ///<summary>
    /// Interaction logic for TertiaryRefinerItems.xaml
    ///</summary>
    public partial class TertiaryRefinerItems : UserControl
    {
        public TertiaryRefinerItems()
        {
            InitializeComponent();
        }
    }
}
