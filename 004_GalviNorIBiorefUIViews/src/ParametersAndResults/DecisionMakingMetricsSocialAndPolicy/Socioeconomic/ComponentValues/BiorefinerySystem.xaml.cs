/*
 * WPF user control whose XAML-declared elements are built when the constructor calls the generated
 * initializer.
 */
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Socioeconomic.ComponentValues
{
    /// <summary>
    /// Interaction logic for BiorefinerySystem.xaml
    /// </summary>
    public partial class BiorefinerySystem : UserControl
    {
        /// <summary>
        /// The parameterless constructor lets other XAML instantiate this control.
        /// </summary>
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
