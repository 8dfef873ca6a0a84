/*
 * WPF user control code-behind with no logic beyond the constructor, which builds the visual tree
 * described in its XAML.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    /// <summary>
    /// Interaction logic for KraftMillInformation.xaml
    /// </summary>
    public partial class KraftMillInformation : UserControl
    {
        public KraftMillInformation()
        {
            InitializeComponent();
        }
    }
}
