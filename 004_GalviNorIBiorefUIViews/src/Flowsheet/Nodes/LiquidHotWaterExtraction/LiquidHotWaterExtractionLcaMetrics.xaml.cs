/*
 * WPF user control code-behind with a single constructor that builds the layout from its XAML and
 * no further logic.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtractionLcaMetrics.xaml
    /// </summary>
    public partial class LiquidHotWaterExtractionLcaMetrics : UserControl
    {
        public LiquidHotWaterExtractionLcaMetrics()
        {
            // Named elements from the markup are not set until this call returns, so code placed
            // earlier cannot use them.
            InitializeComponent();
        }
    }
}
