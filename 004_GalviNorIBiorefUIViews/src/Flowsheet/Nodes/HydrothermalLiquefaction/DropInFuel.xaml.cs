/*
 * Code-behind for a WPF user control whose layout and bindings are declared entirely in its XAML
 * markup.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.Export;
using GalviNor.IBioref.UI.ViewModels.Flowsheet.Nodes.HydrothermalLiquefaction;
using GalviNor.IBioref.UI.Views.Flowsheet.UserControls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for DropInFuel.xaml
    /// </summary>
    public partial class DropInFuel : UserControl
    {
        public DropInFuel()
        {
            // Builds the XAML-declared elements; code added to this constructor must follow this
            // call.
            this.InitializeComponent();
        }
    }
}
