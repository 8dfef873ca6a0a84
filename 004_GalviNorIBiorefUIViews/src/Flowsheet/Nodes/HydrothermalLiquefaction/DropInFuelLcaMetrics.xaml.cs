/*
 * Code-behind for a XAML user control; the constructor only loads the markup and leaves the data
 * context to be inherited from the containing element.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for DropInFuelLcaMetrics.xaml
    /// </summary>
    public partial class DropInFuelLcaMetrics : UserControl
    {
        public DropInFuelLcaMetrics()
        {
            InitializeComponent();
        }
    }
}
