/*
 * WPF user control whose code-behind only loads the paired XAML markup when the control is
 * constructed.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for HybridGasifierOperatingUtilityInputs.xaml
/// </summary>
public partial class HybridGasifierOperatingUtilityInputs : UserControl
{
    public HybridGasifierOperatingUtilityInputs()
    {
        InitializeComponent();
    }
}
