/*
 * Code-behind for a WPF user control; its constructor only loads the paired XAML markup and adds
 * no behaviour.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electricity
{
    ///<summary>
    /// Interaction logic for ElectricityParameters.xaml
    ///</summary>
    public partial class ElectricityParameters : UserControl
    {
        public ElectricityParameters()
        {
            InitializeComponent();
        }

    }
}
