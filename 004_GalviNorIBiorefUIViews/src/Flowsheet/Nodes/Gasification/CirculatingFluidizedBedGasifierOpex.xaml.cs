/*
 * WPF user control whose content lives entirely in its XAML; the constructor just loads that
 * markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifierOpex.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifierOpex : UserControl
    {
        public CirculatingFluidizedBedGasifierOpex()
        {
            // Creates the declared elements and their bindings.
            InitializeComponent();
        }
    }
}
