/*
 * Backs a WPF user control whose whole layout comes from its XAML markup.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for KraftMillOpex.
    /// </summary>
    public partial class KraftMillOpex : UserControl
    {
        public KraftMillOpex()
        {
            // Must run before any element named in the markup is used.
            this.InitializeComponent();
        }
    }
}
