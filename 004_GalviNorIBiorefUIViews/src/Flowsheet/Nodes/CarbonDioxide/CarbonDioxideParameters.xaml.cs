/*
 * Code-behind for a WPF user control whose layout is declared in its XAML; the constructor only
 * loads that markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.CarbonDioxide
{
    /// <summary>
    /// Interaction logic for CarbonDioxideParameters.xaml
    /// </summary>
    public partial class CarbonDioxideParameters : UserControl
    {
        private bool _SelectionChangedInProgress = false;

        public CarbonDioxideParameters()
        {
            InitializeComponent();
        }
    }
}
