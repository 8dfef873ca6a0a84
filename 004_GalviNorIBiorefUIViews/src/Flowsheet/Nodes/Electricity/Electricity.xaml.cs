using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electricity
{
    ///<summary>
    /// Interaction logic for Electricity.xaml
    ///</summary>
    public partial class Electricity : UserControl
    {

        public Electricity()
        {
            // Loads the XAML; named elements are null until this returns.
            InitializeComponent();
        }
    }
}
