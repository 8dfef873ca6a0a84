/*
 * WPF user control code-behind whose constructor only builds the layout declared in its XAML; it
 * adds no fields, properties or handlers.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtractionProductSellingPrices.xaml
    /// </summary>
    public partial class LiquidHotWaterExtractionProductSellingPrices : UserControl
    {
        public LiquidHotWaterExtractionProductSellingPrices()
        {
            InitializeComponent();
        }
    }
}
