using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Hydrogen;

/// <summary>
/// Interaction logic for Hydrogen.xaml
/// </summary>
public partial class Hydrogen : UserControl
{
    /// <summary>
    /// Named XAML elements are assigned only once InitializeComponent has run.
    /// </summary>
    public Hydrogen()
    {
        InitializeComponent();
    }
}
