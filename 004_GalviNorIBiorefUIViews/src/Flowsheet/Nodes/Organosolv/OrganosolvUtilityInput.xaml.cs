/*
 * Supports a WPF user control defined by its XAML, adding nothing in code.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for OrganosolvUtilityInput.
    /// </summary>
    public partial class OrganosolvUtilityInput : UserControl
    {
        public OrganosolvUtilityInput()
        {
            // Loads and connects the markup; the control stays blank without it.
            this.InitializeComponent();
        }
    }
}
