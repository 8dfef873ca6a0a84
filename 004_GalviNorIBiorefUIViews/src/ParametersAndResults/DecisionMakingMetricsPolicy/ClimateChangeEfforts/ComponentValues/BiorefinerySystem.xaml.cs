/*
 * WPF user control whose constructor only loads its XAML markup, adding no behavior in C#.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.ClimateChangeEfforts.ComponentValues
{
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
