/*
 * WPF user control whose constructor only loads its XAML; any content, layout or behaviour comes
 * from that markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.AnaerobicDigestion;

/// <summary>
/// Interaction logic for AnaerobicDigestionOperatingInput.xaml
/// </summary>
public partial class AnaerobicDigestionOperatingInput : UserControl
{
    public AnaerobicDigestionOperatingInput()
    {
        InitializeComponent();
    }
}
