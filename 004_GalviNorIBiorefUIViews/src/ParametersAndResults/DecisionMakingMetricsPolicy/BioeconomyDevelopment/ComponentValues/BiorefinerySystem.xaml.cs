/*
 * WPF user control whose constructor only loads its XAML markup, so any layout and bindings come
 * from there.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsPolicy.BioeconomyDevelopment.ComponentValues
{
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
