using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{
    ///<summary>
    /// Interaction logic for RefinerLine.xaml
    ///</summary>

    public partial class RefinerLine : UserControl
    {
        public RefinerLine()
        {
            // Loads the XAML; named elements are null until this returns.
            InitializeComponent();
        }

    }
}
