/*
 * Minimal code-behind for a WPF user control whose visual content is declared in XAML and loaded
 * when constructed.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for SyngasReformingProductSellingPrices.xaml
    /// </summary>
    public partial class SyngasReformingProductSellingPrices : System.Windows.Controls.UserControl
    {
        public SyngasReformingProductSellingPrices()
        {
            InitializeComponent();
        }
    }
}
