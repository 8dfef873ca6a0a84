/*
 * WPF user control with no code-behind logic; the constructor only loads the paired XAML markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.AnaerobicDigestion;

/// <summary>
/// Interaction logic for AnaerobicDigestionLcaMetrics.xaml
/// </summary>
public partial class AnaerobicDigestionLcaMetrics : UserControl
{
    public AnaerobicDigestionLcaMetrics()
    {
        InitializeComponent();
    }
}
