/*
 * Code-behind for a XAML user control whose constructor loads the markup and sets no data context,
 * so the parent's is inherited.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Pyrolysis
{
    /// <summary>
    /// Interaction logic for PyrolysisProductSellingPrices.xaml
    /// </summary>
    public partial class PyrolysisProductSellingPrices : UserControl
    {
        public PyrolysisProductSellingPrices()
        {
            // Without this call the control shows nothing.
            InitializeComponent();
        }
    }
}
