using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{
    ///<summary>
    /// Interaction logic for RejectLine.xaml
    ///</summary>
    public partial class RejectLine : UserControl
    {
        public RejectLine()
        {
            // Loads the XAML; named elements are null until this returns.
            InitializeComponent();
        }

    }
}
