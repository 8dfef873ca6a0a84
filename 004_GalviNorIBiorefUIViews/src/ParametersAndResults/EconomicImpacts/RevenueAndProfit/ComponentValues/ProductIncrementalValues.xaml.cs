/*
 * WPF user control whose code-behind does nothing beyond loading its XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for ProductIncrementalValues.xaml
/// </summary>
public partial class ProductIncrementalValues : UserControl
{
    public ProductIncrementalValues()
    {
        // Call first, before using named elements.
        InitializeComponent();
    }
}
