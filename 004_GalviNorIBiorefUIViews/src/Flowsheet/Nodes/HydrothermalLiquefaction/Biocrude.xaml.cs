/*
 * WPF code-behind for a user control whose whole layout lives in its XAML; the class adds no
 * behaviour beyond loading that markup.
 */
using GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.HydrothermalLiquefaction
{
    /// <summary>
    /// Interaction logic for Biocrude.xaml
    /// </summary>
    public partial class Biocrude : UserControl
    {
        public Biocrude()
        {
            InitializeComponent();
        }
    }
}
