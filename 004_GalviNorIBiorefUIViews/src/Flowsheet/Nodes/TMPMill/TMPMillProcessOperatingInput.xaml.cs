/*
 * Code-behind for a WPF user control; nothing is added beyond loading the paired XAML markup in
 * the constructor.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    /// <summary>
    /// Interaction logic for TMPMillProcessOperatingInput.xaml
    /// </summary>
    public partial class TMPMillProcessOperatingInput : UserControl
    {
        public TMPMillProcessOperatingInput()
        {
            InitializeComponent();
        }
    }
}
