/*
 * Code-behind for a WPF user control that adds no behavior in C#; its constructor just loads the
 * control's XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.BioeconomyDevelopment.ComponentDescriptions
{
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
