/*
 * Code-behind for a WPF user control whose constructor only loads its XAML markup; any child
 * controls or layout it shows are declared in that markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy
{
    /// <summary>
    /// Interaction logic for DecisionMakingMetricsPolicy.xaml
    /// </summary>
    public partial class DecisionMakingMetricsPolicy : UserControl
    {
        #region Constructors

        public DecisionMakingMetricsPolicy()
        {
            InitializeComponent();
        }
        #endregion
    }
}
