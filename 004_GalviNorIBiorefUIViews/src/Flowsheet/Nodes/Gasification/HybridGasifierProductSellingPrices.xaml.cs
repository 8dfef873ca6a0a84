/*
 * WPF user control with no logic beyond the constructor call that loads its paired XAML markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for HybridGasifierProductSellingPrices.xaml
/// </summary>
public partial class HybridGasifierProductSellingPrices : UserControl
{
    public HybridGasifierProductSellingPrices()
    {
        InitializeComponent();
    }
}
