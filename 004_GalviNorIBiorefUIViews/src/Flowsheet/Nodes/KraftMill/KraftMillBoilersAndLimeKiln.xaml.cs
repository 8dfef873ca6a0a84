/*
 * WPF user control code-behind whose only work is loading the XAML-declared layout when an
 * instance is constructed.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    /// <summary>
    /// Interaction logic for KraftMillBoilersAndLimeKiln.xaml
    /// </summary>
    public partial class KraftMillBoilersAndLimeKiln : UserControl
    {
        public KraftMillBoilersAndLimeKiln()
        {
            // Named elements from the markup are not set until this call returns.
            InitializeComponent();
        }
    }
}
