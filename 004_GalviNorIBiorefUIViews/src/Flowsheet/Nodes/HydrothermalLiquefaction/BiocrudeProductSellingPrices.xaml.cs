/*
 * Code-behind for a user control defined in XAML; it holds no state and only loads the markup when
 * constructed.
 */
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for BiocrudeProductSellingPrices.xaml
    /// </summary>
    public partial class BiocrudeProductSellingPrices : UserControl
    {
        public BiocrudeProductSellingPrices()
        {
            // Must run before any named XAML element is used.
            InitializeComponent();
        }
    }
}
