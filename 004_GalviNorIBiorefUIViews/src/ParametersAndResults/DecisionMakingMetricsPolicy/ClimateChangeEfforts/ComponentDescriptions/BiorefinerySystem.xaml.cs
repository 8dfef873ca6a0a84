/*
 * WPF user control code-behind with no C# logic; building an instance loads its XAML, and the
 * markup defines whatever the control shows.
 */
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.ClimateChangeEfforts.ComponentDescriptions
{
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
