/*
 * Code-behind for a WPF user control whose visual content is declared in its XAML markup and
 * loaded when the control is constructed.
 */
using GalviNor.IBioref.Domain;
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy
{
    /// <summary>
    /// Interaction logic for DecisionMakingMetricsSocialAndPolicy.xaml
    /// </summary>
    public partial class DecisionMakingMetricsSocialAndPolicy : UserControl
    {
        public DecisionMakingMetricsSocialAndPolicy()
        {
            // Loads the compiled markup.
            InitializeComponent();
        }
    }
}
