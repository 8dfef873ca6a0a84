using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Steam
{

    ///<summary>
    /// Interaction logic for Steam.xaml
    ///</summary>
    public partial class Steam : UserControl
    {
        public Steam()
        {
            // Loads the XAML; named elements are null until this returns.
            InitializeComponent();
        }
    }
}
