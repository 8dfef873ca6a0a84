/*
 * WPF user control with an empty code-behind apart from the constructor, which loads the paired
 * XAML markup.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for GasificationGeneralOpex.xaml
/// </summary>
public partial class GasificationGeneralOpex : UserControl
{
    public GasificationGeneralOpex()
    {
        InitializeComponent();
    }
}
