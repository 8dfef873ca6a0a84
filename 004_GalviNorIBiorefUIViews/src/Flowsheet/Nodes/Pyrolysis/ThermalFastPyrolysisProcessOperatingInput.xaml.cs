/*
 * Code-behind for a user control built from its XAML; the class keeps no state and declares only
 * the constructor.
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
    /// Interaction logic for ThermalFastPyrolysisProcessOperatingInput.xaml
    /// </summary>
    public partial class ThermalFastPyrolysisProcessOperatingInput : UserControl
    {
        public ThermalFastPyrolysisProcessOperatingInput()
        {
            // Loads the markup; no data context is set, so the parent's is inherited.
            InitializeComponent();
        }
    }
}
