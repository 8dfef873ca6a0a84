/*
 * WPF user control whose content comes entirely from its XAML; the class holds no state or logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifierUtilityInputs.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifierUtilityInputs : UserControl
    {
        public CirculatingFluidizedBedGasifierUtilityInputs()
        {
            // Must precede any access to the markup's named elements.
            InitializeComponent();
        }
    }
}
