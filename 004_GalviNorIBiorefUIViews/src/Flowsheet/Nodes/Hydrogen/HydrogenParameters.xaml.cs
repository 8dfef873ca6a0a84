/*
 * Adjusts a Popup's behaviour from mouse events: StaysOpen follows whether the pointer is over the
 * list, and a list click closes it.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Hydrogen;

/// <summary>
/// Interaction logic for HydrogenParameters.xaml
/// </summary>
public partial class HydrogenParameters : UserControl
{
    public HydrogenParameters()
    {
        InitializeComponent();
    }

    private void HandleListMouseEnter(object sender, MouseEventArgs e)
    {
        // With StaysOpen true, an outside click or loss of focus does not close the popup.
        Popup.StaysOpen = true;
    }

    private void HandleListMouseLeave(object sender, MouseEventArgs e)
    {
        Popup.StaysOpen = false;

    }

    private void ListBox_Click(object sender, RoutedEventArgs e)
    {
        Popup.IsOpen = false;
    }
}
