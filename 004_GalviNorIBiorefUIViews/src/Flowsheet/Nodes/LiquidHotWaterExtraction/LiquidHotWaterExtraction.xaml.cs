/*
 * WPF user control code-behind whose constructor only loads its XAML layout and which holds no
 * fields, handlers or other logic.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.LiquidHotWaterExtraction
{
    /// <summary>
    /// Interaction logic for LiquidHotWaterExtraction.xaml
    /// </summary>
    public partial class LiquidHotWaterExtraction : UserControl
    {
        public LiquidHotWaterExtraction()
        {
            InitializeComponent();
        }
    }
}
