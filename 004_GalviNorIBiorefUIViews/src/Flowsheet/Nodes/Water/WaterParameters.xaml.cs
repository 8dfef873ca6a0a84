/*
 * Code-behind for a WPF user control that only loads its XAML in the constructor.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Water
{
    ///<summary>
    /// Interaction logic for WaterParameters.xaml
    ///</summary>
    public partial class WaterParameters : UserControl
    {
        public WaterParameters()
        {
            InitializeComponent();
        }

    }
}
