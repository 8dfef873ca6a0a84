/*
 * WPF user control with no code-behind behaviour; its content is declared entirely in its XAML
 * markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for HydrothermalLiquefactionProcessGeneralInputsFeedstock.xaml
    /// </summary>
    public partial class HydrothermalLiquefactionProcessGeneralInputsFeedstock : UserControl
    {
        public HydrothermalLiquefactionProcessGeneralInputsFeedstock()
        {
            // Must precede any use of the markup's named elements.
            InitializeComponent();
        }
    }
}
