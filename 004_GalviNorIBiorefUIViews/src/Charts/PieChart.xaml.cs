using System;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Charts
{
    /// <summary>
    /// Interaction logic for PieChart.xaml
    /// </summary>
    public partial class PieChart : UserControl
    {
        public PieChart()
        {
            InitializeComponent();
        }

        /// <summary>
        /// This is to refresh the data grid view when the chart's data grid have just been shown.
        /// Without this binding the context menu does not show the selectAll / copy items.
        /// </summary>
        private void UIElement_OnIsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // This runs on both show and hide, because IsVisibleChanged fires either way. The
            // sender must be the DataGrid.
            var gridView = (DataGrid)sender;
            gridView.Items.Refresh();
        }

        private void ContextMenu_CopySelection(object sender, EventArgs e)
        {
            // Does something only when CommandParameter holds the ContextMenu and that menu was
            // opened on a DataGrid.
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
            // The sender is the grid the copy command is bound to. The cast throws if the sender
            // is any other type.
            var dataGrid = (DataGrid)sender;
            ChartDataGridManager.CopySelectedCellsToClipboard(dataGrid.SelectedCells);
        }

        private void SelectAllCommand(object sender, EventArgs e)
        {
            var dataGrid = (DataGrid)sender;
            dataGrid?.SelectAll();
        }
    }
}
