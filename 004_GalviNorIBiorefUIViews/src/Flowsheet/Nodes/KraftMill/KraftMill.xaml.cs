/*
 * WPF user control code-behind that adds no logic of its own beyond building the layout declared
 * in its XAML markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    /// <summary>
    /// Interaction logic for KraftMill.xaml
    /// </summary>
    public partial class KraftMill : UserControl
    {
        public KraftMill()
        {
            InitializeComponent();
        }
    }
}
