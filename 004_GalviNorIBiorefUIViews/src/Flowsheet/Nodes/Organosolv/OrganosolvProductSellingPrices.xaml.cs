/*
 * Backs a WPF user control whose fields and layout are declared only in markup.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for OrganosolvProductSellingPrices.
    /// </summary>
    public partial class OrganosolvProductSellingPrices : UserControl
    {
        public OrganosolvProductSellingPrices()
        {
            // Named elements in the XAML can only be used after this call.
            this.InitializeComponent();
        }
    }
}
