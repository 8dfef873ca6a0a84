/*
 * Code-behind for a markup-defined user control whose constructor loads the XAML and leaves any
 * data context to the parent.
 */
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Pyrolysis
{
    /// <summary>
    /// Interaction logic for ThermalFastPyrolysisOpex.xaml
    /// </summary>
    public partial class ThermalFastPyrolysisOpex : UserControl
    {
        #region Public Constructors

        public ThermalFastPyrolysisOpex()
        {
            // Skipping this call leaves the control without visual content.
            InitializeComponent();
        }

        #endregion Public Constructors
    }
}
