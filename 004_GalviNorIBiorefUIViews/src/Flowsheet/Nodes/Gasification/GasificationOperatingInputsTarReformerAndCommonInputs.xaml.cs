/*
 * WPF user control whose code-behind contributes nothing but the constructor call that loads its
 * XAML.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for GasificationOperatingInputsTarReformerAndCommonInputs.xaml
/// </summary>
public partial class GasificationOperatingInputsTarReformerAndCommonInputs : UserControl
{
    public GasificationOperatingInputsTarReformerAndCommonInputs()
    {
        // Without this call none of the elements declared in the XAML would be created.
        InitializeComponent();
    }
}
