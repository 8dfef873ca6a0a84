/*
 * Code-behind for the GasFeedstock WPF user control; its constructor only loads the XAML-defined
 * content through InitializeComponent.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.GasFeedstock
{
    /// <summary>
    /// Interaction logic for GasFeedstock.xaml
    /// </summary>
    public partial class GasFeedstock : UserControl
    {
        public GasFeedstock()
        {
            InitializeComponent();
        }
    }
}
