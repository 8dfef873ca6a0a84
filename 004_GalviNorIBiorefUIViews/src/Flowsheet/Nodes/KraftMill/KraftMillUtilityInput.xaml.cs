/*
 * WPF user control code-behind that only builds its XAML-declared layout, with no event handlers
 * or state of its own.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    /// <summary>
    /// Interaction logic for KraftMillUtilityInput.xaml
    /// </summary>
    public partial class KraftMillUtilityInput : UserControl
    {
        public KraftMillUtilityInput()
        {
            InitializeComponent();
        }
    }
}
