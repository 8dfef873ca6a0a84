/*
 * Code-behind for a user control whose content is built from its XAML; no fields or event handlers
 * are declared here.
 */
using System.Windows.Controls;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for BiocrudeUtilityInputs.xaml
    /// </summary>
    public partial class BiocrudeUtilityInputs : UserControl
    {

        #region Public Constructors

        public BiocrudeUtilityInputs()
        {
            // No data context is assigned, so the loaded controls take the one inherited from
            // their parent.
            InitializeComponent();
        }

        #endregion Public Constructors
    }
}
