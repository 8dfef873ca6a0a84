namespace GalviNor.IBioref.UI.Views.Charts;

using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.Presentation.ViewModels.Charts;

public class ChartItemTemplateSelector : DataTemplateSelector {
    public DataTemplate PieChartsDataTemplate { get; set; }
    public DataTemplate SeriesChartsDataTemplate { get; set; }

    /// <summary>
    /// Items that are not a ChartsViewModel get no template. Every ChartsViewModel other than
    /// PieChartsViewModel gets the series template.
    /// </summary>
    public override DataTemplate? SelectTemplate(object item, DependencyObject container) {
        // Ensure the item is a ChartsViewModel object
        if (item is not ChartsViewModel) {
            return null; // Return null if the item is not of the expected type
        }

        // Pick the template matching the chart view model type
        return item switch {
            PieChartsViewModel _ => PieChartsDataTemplate,
            _ => SeriesChartsDataTemplate
        };
    }
}
