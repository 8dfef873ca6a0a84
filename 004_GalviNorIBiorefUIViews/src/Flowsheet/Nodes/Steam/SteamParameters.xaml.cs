/*
 * WPF user control code-behind; construction just loads the paired XAML, with no further logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Steam
{
    ///<summary>
    /// Interaction logic for SteamParameters.xaml
    ///</summary>
    public partial class SteamParameters : UserControl
    {
        public SteamParameters()
        {
            InitializeComponent();
        }
    }
}
