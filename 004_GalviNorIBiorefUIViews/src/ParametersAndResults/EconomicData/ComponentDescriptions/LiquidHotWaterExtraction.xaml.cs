/*
 * Code-behind for a WPF user control with no C# logic; its constructor only loads the XAML markup.
 */
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class LiquidHotWaterExtraction : UserControl
    {
        public LiquidHotWaterExtraction()
        {
            InitializeComponent();
        }
    }
}
