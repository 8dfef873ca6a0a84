/*
 * WPF user control whose code-behind loads its paired XAML markup in the constructor and declares
 * one routed-event handler method.
 */
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.Domain;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for HybridGasifierOpex.xaml
/// </summary>
public partial class HybridGasifierOpex : UserControl
{
    public HybridGasifierOpex()
    {
        InitializeComponent();
    }


    private void GasificationGeneralCosts_Loaded(object sender, RoutedEventArgs e)
    {
    }
}
