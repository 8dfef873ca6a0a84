/*
 * Code-behind for a user control whose content is declared entirely in markup; constructing it
 * only loads that markup.
 */
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for BiocrudeOperatingInput.xaml
    /// </summary>
    public partial class BiocrudeOperatingInput : UserControl
    {
        #region Public Constructors

        public BiocrudeOperatingInput()
        {
            // Loads the compiled XAML; without this call the control has no visual content.
            InitializeComponent();
        }

        #endregion Public Constructors
    }
}
