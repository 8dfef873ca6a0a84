/*
 * Code-behind for a user control whose content is declared wholly in XAML and loaded on
 * construction.
 */
using System.Windows.Controls;
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Pyrolysis
{
    /// <summary>
    /// Interaction logic for PyrolysisUtilityInput.xaml
    /// </summary>
    public partial class PyrolysisUtilityInput : UserControl
    {
        public PyrolysisUtilityInput()
        {
            // Creates the controls that the XAML declares.
            InitializeComponent();
        }
    }
}
