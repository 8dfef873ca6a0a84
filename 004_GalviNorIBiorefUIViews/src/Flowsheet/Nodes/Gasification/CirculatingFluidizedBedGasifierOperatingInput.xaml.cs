/*
 * WPF user control with no code-behind logic; the constructor only loads the elements declared in
 * its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifierOperatingInput.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifierOperatingInput : UserControl
    {
        public CirculatingFluidizedBedGasifierOperatingInput()
        {
            // Must run before any named element from the markup is used.
            InitializeComponent();
        }
    }
}
