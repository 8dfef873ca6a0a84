/*
 * WPF user control; the constructor's only work is loading the paired XAML, so nothing here holds
 * state or handles events.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for GasificationGeneralUtilityInputs.xaml
/// </summary>
public partial class GasificationGeneralUtilityInputs : UserControl
{
    public GasificationGeneralUtilityInputs()
    {
        InitializeComponent();
    }
}
