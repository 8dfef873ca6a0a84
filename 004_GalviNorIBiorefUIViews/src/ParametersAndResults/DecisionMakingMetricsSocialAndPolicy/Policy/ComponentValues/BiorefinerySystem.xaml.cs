/*
 * Code-behind for a WPF user control whose whole layout is declared in XAML and built by the
 * constructor.
 */
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Policy.ComponentValues
{
    /// <summary>
    /// Interaction logic for BiorefinerySystem.xaml
    /// </summary>
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            // Builds the XAML-declared elements.
            InitializeComponent();
        }
    }
}
