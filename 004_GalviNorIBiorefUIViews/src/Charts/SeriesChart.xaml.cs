/*
 * Code-behind for a chart view that queues a zoom-to-extents when the view loads and handles copy
 * and select-all on a data grid. The context-menu handlers find the grid through the menu passed
 * as CommandParameter and its PlacementTarget. The command handlers take the grid as the sender.
 * Copying passes the grid's selected cells to ChartDataGridManager.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using SciChart.Charting.Visuals;

namespace GalviNor.IBioref.UI.Views.Charts
{
    /// <summary>
    /// Interaction logic for SeriesChart.xaml
    /// </summary>
    public partial class SeriesChart : UserControl
    {
        public SeriesChart()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The DataContext must be a SeriesChartViewModel: any other type makes the cast throw, and
        /// a null one fails at ViewPortManager.
        /// </summary>
        private void FrameworkElement_OnLoaded(object sender, RoutedEventArgs e)
        {
            // Get the view model
            var viewModel = (Presentation.ViewModels.Charts.SeriesChartViewModel)DataContext;

            // Define zoom extents at next UI update
            viewModel.ViewPortManager.BeginInvoke(() => ((ISciChartController)viewModel.ViewPortManager).ZoomExtents(),
                SciChart.Core.Framework.DispatchPriority.Render);
        }

        private void ContextMenu_CopySelection(object sender, EventArgs e)
        {
            // If any link in this chain does not match, the click does nothing.
            if (sender is MenuItem item && item.CommandParameter is ContextMenu menu && 
                menu.PlacementTarget is DataGrid dataGrid)
            {
                ChartDataGridManager.CopySelectedCellsToClipboard(dataGrid.SelectedCells);
            }
        }

        private void ContextMenu_SelectAll(object sender, EventArgs e)
        {
            if (sender is MenuItem item && item.CommandParameter is ContextMenu menu &&
                menu.PlacementTarget is DataGrid dataGrid)
            {
                dataGrid.SelectAll();
            }
        }

        private void CopyCommand(object sender, EventArgs e)
        {
            // The sender must be the DataGrid, or the cast throws.
            var dataGrid = (DataGrid)sender;
            ChartDataGridManager.CopySelectedCellsToClipboard(dataGrid.SelectedCells);
        }

        private void SelectAllCommand(object sender, EventArgs e)
        {
            var dataGrid = (DataGrid)sender;
            // The null check only guards a null sender, because a sender of another type already
            // throws at the cast.
            dataGrid?.SelectAll();
        }
    }
}
