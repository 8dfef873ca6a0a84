/*
 * Supports a WPF user control whose visible content is declared only in XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for KraftMillProductSellingPrices.
    /// </summary>
    public partial class KraftMillProductSellingPrices : UserControl
    {
        public KraftMillProductSellingPrices()
        {
            // Without this call no markup is loaded, so the control would render empty.
            this.InitializeComponent();
        }
    }
}
