/*
 * Code-behind for a WPF user control declared in XAML; construction only applies the markup and
 * adds no event handlers or state.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    /// <summary>
    /// Interaction logic for BiogasReformingProductSellingPrices.xaml
    /// </summary>
    public partial class BiogasReformingProductSellingPrices : System.Windows.Controls.UserControl
    {
        public BiogasReformingProductSellingPrices()
        {
            InitializeComponent();
        }
    }
}
