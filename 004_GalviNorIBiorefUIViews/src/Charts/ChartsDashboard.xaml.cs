using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using SciChart.Charting.Visuals;

namespace GalviNor.IBioref.UI.Views.Charts
{
    /// <summary>
    /// Interaction logic for ChartsDashboard.xaml
    /// </summary>
    public partial class ChartsDashboard : UserControl
    {
        public ChartsDashboard()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// Each SciChartSurface has its own handler, so each chart zooms its own view model. The
        /// chart's DataContext must be a SeriesChartViewModel.
        /// </summary>
        private void FrameworkElement_OnLoaded(object sender, RoutedEventArgs e)
        {
            // Get the chart
            var chart = (SciChartSurface)sender;

            // Get the view model
            var viewModel = (Presentation.ViewModels.Charts.SeriesChartViewModel)chart.DataContext;

            // Define zoom extents at next UI update
            viewModel.ViewPortManager.BeginInvoke(() => ((ISciChartController)viewModel.ViewPortManager).ZoomExtents(), 
                SciChart.Core.Framework.DispatchPriority.Render);
        }

        /// <summary>
        /// The event is left unhandled, so the click still reaches the charts after focus moves.
        /// </summary>
        private void Charts_OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            // Remove pogus Tools tab focus 
            GridBackToCharts.Focus();
        }
    }
}
