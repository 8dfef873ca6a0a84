/*
 * Code-behind for a markup-defined user control; the class declares no members beyond a
 * constructor that loads its XAML.
 */
using GalviNor.IBioref.UI.Editor.FormulaEngine;
using GalviNor.IBioref.UI.Utils;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Pyrolysis
{
    /// <summary>
    /// Interaction logic for CatalyticFastPyrolysisOpex.xaml
    /// </summary>
    public partial class CatalyticFastPyrolysisOpex : UserControl
    {
        #region Public Constructors

        public CatalyticFastPyrolysisOpex()
        {
            // Builds the element tree declared in the XAML.
            InitializeComponent();
        }

        #endregion Public Constructors
    }
}
