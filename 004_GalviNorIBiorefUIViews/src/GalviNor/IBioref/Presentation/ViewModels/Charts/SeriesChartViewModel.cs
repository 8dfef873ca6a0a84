using SciChart.Charting.ViewportManagers;

namespace GalviNor.IBioref.Presentation.ViewModels.Charts
{
    public class SeriesChartViewModel : ChartsViewModel
    {
        /// <summary>
        /// Viewport of the chart; the view zooms it to the data once the chart is loaded.
        /// </summary>
        public ViewportManager ViewPortManager { get; } = new ViewportManager();
    }
}
