/*
 * WPF user control with a constructor that only loads its paired XAML markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for HybridGasifierLcaMetrics.xaml
/// </summary>
public partial class HybridGasifierLcaMetrics : UserControl
{
    public HybridGasifierLcaMetrics()
    {
        InitializeComponent();
    }
}
