/*
 * WPF user control; the constructor loads the paired XAML markup and no other logic exists in this
 * code-behind.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Gasification;

/// <summary>
/// Interaction logic for GasificationProcessGeneralInputsFeedstock.xaml
/// </summary>
public partial class GasificationProcessGeneralInputsFeedstock : UserControl
{
    public GasificationProcessGeneralInputsFeedstock()
    {
        InitializeComponent();
    }
}
