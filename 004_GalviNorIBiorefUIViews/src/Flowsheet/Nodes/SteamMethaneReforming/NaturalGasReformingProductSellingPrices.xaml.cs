/*
 * WPF user control backed by XAML, with no code-behind logic.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for NaturalGasReformingProductSellingPrices.xaml
    /// </summary>
    public partial class NaturalGasReformingProductSellingPrices : System.Windows.Controls.UserControl
    {
        public NaturalGasReformingProductSellingPrices()
        {
            // Loads the paired XAML; without this call the control shows nothing.
            InitializeComponent();
        }
    }
}
