/*
 * Code-behind for a WPF user control whose sole work is loading its XAML during construction.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    /// <summary>
    /// Interaction logic for TMPMillUtilityInput.xaml
    /// </summary>
    public partial class TMPMillUtilityInput : UserControl
    {
        public TMPMillUtilityInput()
        {
            InitializeComponent();
        }
    }
}
