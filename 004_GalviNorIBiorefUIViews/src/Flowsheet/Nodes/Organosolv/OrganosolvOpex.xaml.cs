/*
 * Gives a WPF user control its constructor; everything it shows is defined in XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for OrganosolvOpex.
    /// </summary>
    public partial class OrganosolvOpex : UserControl
    {
        public OrganosolvOpex()
        {
            // Builds the element tree declared in the paired markup file.
            this.InitializeComponent();
        }
    }
}
