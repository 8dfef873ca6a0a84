/*
 * Code-behind for a user control defined in XAML; it adds no behaviour and only loads the markup
 * when created.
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
    /// Interaction logic for CatalyticFastPyrolysisProcessOperatingInput.xaml
    /// </summary>
    public partial class CatalyticFastPyrolysisProcessOperatingInput : UserControl
    {
        public CatalyticFastPyrolysisProcessOperatingInput()
        {
            // Named XAML elements are available only after this call returns.
            InitializeComponent();
        }
    }
}
