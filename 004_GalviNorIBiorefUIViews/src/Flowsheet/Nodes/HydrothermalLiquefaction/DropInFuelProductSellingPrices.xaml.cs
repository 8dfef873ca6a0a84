/*
 * Code-behind for a XAML-defined user control that keeps no state; its only work is loading the
 * markup when it is constructed.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for DropInFuelProductSellingPrices.xaml
    /// </summary>
    public partial class DropInFuelProductSellingPrices : UserControl
    {
        public DropInFuelProductSellingPrices()
        {
            // Named elements from the XAML exist only after this call returns.
            InitializeComponent();          
        }
    }
}
