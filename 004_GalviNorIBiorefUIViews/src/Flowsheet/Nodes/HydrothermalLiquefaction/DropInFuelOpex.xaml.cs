/*
 * Code-behind for a user control whose content is declared in XAML; constructing it loads that
 * markup and does nothing more.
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
    /// Interaction logic for DropInFuelOpex.xaml
    /// </summary>
    public partial class DropInFuelOpex : UserControl
    {
        public DropInFuelOpex()
        {
            // Skipping this call would leave the control empty.
            InitializeComponent();
        }
    }
}
