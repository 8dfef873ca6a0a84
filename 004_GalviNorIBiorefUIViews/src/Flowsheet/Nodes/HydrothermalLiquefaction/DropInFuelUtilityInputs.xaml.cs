/*
 * Code-behind for a user control whose layout comes entirely from XAML, which the constructor
 * loads.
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
    /// Interaction logic for DropInFuelUtilityInputs.xaml
    /// </summary>
    public partial class DropInFuelUtilityInputs : UserControl
    {
        public DropInFuelUtilityInputs()
        {
            // No data context is set here, so the control inherits its parent's.
            InitializeComponent();
        }
    }
}
