/*
 * WPF user control whose content is declared only in its XAML; the class holds no state.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for FixedBedGasifierUtilityInputs.xaml
    /// </summary>
    public partial class FixedBedGasifierUtilityInputs : UserControl
    {
        public FixedBedGasifierUtilityInputs()
        {
            // Loads the markup and creates its elements.
            InitializeComponent();
        }
    }
}
