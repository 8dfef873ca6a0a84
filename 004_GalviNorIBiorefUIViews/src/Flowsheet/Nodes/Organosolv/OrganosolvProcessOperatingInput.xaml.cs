/*
 * Code-behind for a WPF user control that adds no state, events or logic in this code.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for OrganosolvProcessOperatingInput.
    /// </summary>
    public partial class OrganosolvProcessOperatingInput : UserControl
    {
        public OrganosolvProcessOperatingInput()
        {
            // Loads the XAML so that named elements exist once construction finishes.
            this.InitializeComponent();
        }
    }
}
