using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{
    ///<summary>
    /// Interaction logic for RecoveryBoiler.xaml
    ///</summary>
    public partial class RecoveryBoiler : UserControl
    {
        public RecoveryBoiler()
        {
            // Loads the XAML; named elements are null until this returns.
            InitializeComponent();
        }

    }
}
