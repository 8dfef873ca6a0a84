/*
 * WPF user control whose code-behind does nothing beyond loading its paired XAML markup in the
 * constructor.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.AnaerobicDigestion;

/// <summary>
/// Interaction logic for AnaerobicDigestion.xaml
/// </summary>
public partial class AnaerobicDigestion : UserControl
{
    public AnaerobicDigestion()
    {
        InitializeComponent();
    }
}
