/*
 * Code-behind for a user control; its content comes from XAML alone.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicImpacts.RevenueAndProfit.ComponentValues;

/// <summary>
/// Interaction logic for ProductValues.xaml
/// </summary>
public partial class ProductValues : UserControl
{
    public ProductValues()
    {
        // Loads that XAML.
        InitializeComponent();
    }
}
