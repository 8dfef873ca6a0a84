/*
 * WPF user control code-behind with no logic of its own; the constructor only loads the associated
 * XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    /// <summary>
    /// Interaction logic for TMPMillProductSellingPrices.xaml
    /// </summary>
    public partial class TMPMillProductSellingPrices : UserControl
    {
        public TMPMillProductSellingPrices()
        {
            InitializeComponent();
        }
    }
}
