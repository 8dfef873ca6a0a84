/*
 * Code-behind for a user control defined in XAML, with no logic of its own.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for DropInFuelOperatingInput.xaml
    /// </summary>
    public partial class DropInFuelOperatingInput : UserControl
    {

        public DropInFuelOperatingInput()
        {
            // Creates the elements declared in the XAML.
            InitializeComponent();
        }
    }
}
