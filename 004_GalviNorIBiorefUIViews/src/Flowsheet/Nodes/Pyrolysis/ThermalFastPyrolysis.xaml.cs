/*
 * Code-behind for a user control defined in XAML; it holds no fields or handlers and only loads
 * its markup.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes;
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Pyrolysis
{
    /// <summary>
    /// Interaction logic for ThermalFastPyrolysis.xaml
    /// </summary>
    public partial class ThermalFastPyrolysis : UserControl
    {
        #region Public Constructors

        public ThermalFastPyrolysis()
        {
            // Must run first so that the named XAML elements exist.
            InitializeComponent();
        }       

        #endregion Public Constructors
    }
}
