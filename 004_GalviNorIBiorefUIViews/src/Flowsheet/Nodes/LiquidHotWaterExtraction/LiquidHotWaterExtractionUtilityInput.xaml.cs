/*
 * WPF user control code-behind that builds its XAML-declared layout in the constructor and adds
 * nothing further.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtractionUtilityInput.xaml
    /// </summary>
    public partial class LiquidHotWaterExtractionUtilityInput : UserControl
    {
        public LiquidHotWaterExtractionUtilityInput()
        {
            // Elements named in the markup are not set until this call returns, so added
            // constructor code belongs after it.
            InitializeComponent();
        }
    }
}
