/*
 * WPF user control whose content is declared entirely in its XAML; the class adds no behaviour.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for FixedBedGasifierOperatingInput.xaml
    /// </summary>
    public partial class FixedBedGasifierOperatingInput : UserControl
    {
        public FixedBedGasifierOperatingInput()
        {
            // Creates the declared elements and bindings.
            InitializeComponent();
        }
    }
}
