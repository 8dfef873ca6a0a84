/*
 * WPF user control code-behind whose only job is loading its XAML layout in the constructor,
 * without handlers or state.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtractionProcessOperatingInput.xaml
    /// </summary>
    public partial class LiquidHotWaterExtractionProcessOperatingInput : UserControl
    {
        public LiquidHotWaterExtractionProcessOperatingInput()
        {
            // Elements named in the markup are not set until this call returns, so any added
            // constructor code belongs after it.
            InitializeComponent();
        }
    }
}
