/*
 * WPF user control code-behind that only loads its XAML-declared layout and defines no handlers,
 * properties or state.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtractionOpex.xaml
    /// </summary>
    public partial class LiquidHotWaterExtractionOpex : UserControl
    {
        public LiquidHotWaterExtractionOpex()
        {
            // Builds the visual tree from the markup; elements named there are not set before this
            // call.
            InitializeComponent();
        }
    }
}
