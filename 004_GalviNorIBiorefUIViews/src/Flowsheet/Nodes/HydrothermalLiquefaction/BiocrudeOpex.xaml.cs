/*
 * Code-behind for a markup-defined user control; its constructor loads the XAML and sets no data
 * context, so one is inherited from the parent element.
 */
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for BiocrudeOpex.xaml
    /// </summary>
    public partial class BiocrudeOpex : UserControl
    {
        public BiocrudeOpex()
        {
            InitializeComponent();
        }
    }
}
