/*
 * Code-behind for a WPF user control whose layout and bindings are declared entirely in its XAML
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
    /// Interaction logic for FixedBedGasifier.xaml
    /// </summary>
    public partial class FixedBedGasifier : UserControl
    {
        public FixedBedGasifier()
        {
            // Builds the XAML-declared tree; any code added must follow this call.
            this.InitializeComponent();
        }
    }
}
