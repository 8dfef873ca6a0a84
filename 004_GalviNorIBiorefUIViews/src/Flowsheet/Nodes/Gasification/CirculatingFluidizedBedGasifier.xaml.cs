/*
 * Code-behind for a WPF user control whose layout and bindings are defined entirely in its XAML
 * markup.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.Export;
using GalviNor.IBioref.UI.ViewModels.Flowsheet.Nodes.Gasification;
using GalviNor.IBioref.UI.Views.Flowsheet.UserControls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for CirculatingFluidizedBedGasifier.xaml
    /// </summary>
    public partial class CirculatingFluidizedBedGasifier : UserControl
    {
        public CirculatingFluidizedBedGasifier()
        {
            // Builds the elements declared in the XAML; any code added here must come after this
            // call.
            this.InitializeComponent();
        }
    }
}
