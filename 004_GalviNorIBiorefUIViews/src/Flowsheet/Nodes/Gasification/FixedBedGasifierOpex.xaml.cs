/*
 * WPF user control defined entirely by its XAML; the constructor just loads that markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification
{
    /// <summary>
    /// Interaction logic for FixedBedGasifierOpex.xaml
    /// </summary>
    public partial class FixedBedGasifierOpex : UserControl
    {
        public FixedBedGasifierOpex()
        {
            // Skipping this leaves the control without content.
            InitializeComponent();
        }
    }
}
