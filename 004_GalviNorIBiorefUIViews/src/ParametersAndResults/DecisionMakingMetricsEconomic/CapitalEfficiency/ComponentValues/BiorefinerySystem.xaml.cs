/*
 * Code-behind for a WPF user control; its constructor calls InitializeComponent so the elements
 * declared in the paired XAML exist once construction finishes.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsEconomic.CapitalEfficiency.ComponentValues
{
    /// <summary>
    /// Logique d'interaction pour BiorefinerySystem.xaml
    /// </summary>
    public partial class BiorefinerySystem : UserControl
    {
        public BiorefinerySystem()
        {
            InitializeComponent();
        }
    }
}
