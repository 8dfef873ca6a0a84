using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.Common.UI;

/// <summary>
/// DataGrid over a DataView. It copies selected cells as tab- and line-separated text, pastes such
/// text into the underlying DataTable, and deletes selected rows on Delete. ItemsSource must be a
/// DataView, or the casts throw.
/// </summary>
public class DataGridExtended : DataGrid
{
    #region Fields
    private const string CarriageReturnString = "\r";
    private const char CarriageReturnChar = '\r';
    private const char Tab = '\t';
    private const char LineFeed = '\n';
    #endregion Fields

    #region Methods

    #region Copy/Paste
    /// <summary>
    /// The clipboard is cleared first, so a failure while building the text leaves it empty instead
    /// of holding stale content.
    /// </summary>
    public void CopyCommand(object sender, RoutedEventArgs e)
    {
        Clipboard.Clear();
        
        var selectedCells = SelectedCells.ToList();

        var text = DataGridSelectionText(this, ((DataView)ItemsSource).Table, selectedCells, Tab.ToString(), LineFeed.ToString());

        Clipboard.SetData(DataFormats.Text, text);
    }

    public void PasteCommand(object sender, RoutedEventArgs eventArgs, bool stringValuesInFirstColumnAllowed = false)
    {
        Paste(this, ((DataView)ItemsSource).Table, stringValuesInFirstColumnAllowed);
    }

    /// <summary>
    /// Separators are counted from row 0 and column 0, not from the selection's top-left corner.
    /// For example, a single selected cell at row 2, column 1 copies as "\n\n\tvalue". Values are
    /// read from each cell's row item by DisplayIndex, so this relies on display order matching
    /// column order.
    /// </summary>
    private string DataGridSelectionText(DataGrid dataGrid, DataTable datas, List<DataGridCellInfo> selectedCells, string fieldSeparator, string rowSeparator)
    {
        var sortedSelectedCells = QuickSort(dataGrid, selectedCells);
        var selectedCellRowindex = 0;
        var tableSelection = "";
        var selectedCellColumindexPrec = 0;
        foreach (var selectedCell in sortedSelectedCells)
        {
            var selectedCellRowindexCurrent = FindSelectedRowIndex(dataGrid, selectedCell);
            var selectedCellColumindexCurrent = selectedCell.Column.DisplayIndex;

            // One row separator per row stepped over. The column cursor is reset so the next row
            // is padded from column 0.
            for (var i = selectedCellRowindex; i < selectedCellRowindexCurrent; i++)
            {
                tableSelection += rowSeparator;
                selectedCellColumindexPrec = 0;
            }

            selectedCellRowindex = selectedCellRowindexCurrent;

            // Pads with one field separator per column skipped since the previous cell on this
            // row.
            for (var j = selectedCellColumindexPrec; j < selectedCellColumindexCurrent; j++)
            {
                tableSelection += fieldSeparator;
            }

            selectedCellColumindexPrec = selectedCellColumindexCurrent;

            var data = ((DataRowView)selectedCell.Item)[selectedCellColumindexCurrent];

            tableSelection += data.ToString();
        }

        return tableSelection;
    }

    /// <summary>
    /// Linear scan by reference equality. When the item is not among Items it throws instead of
    /// returning -1.
    /// </summary>
    private static int FindSelectedRowIndex(DataGrid datagrid, DataGridCellInfo selectedCell)
    {
        for (int i = 0; i < datagrid.Items.Count; i++)
        {
            if (datagrid.Items[i] == selectedCell.Item)
            {
                return i;
            }
        }

        throw new EntryPointNotFoundException("The selected row is not in the table");
    }

    /// <summary>
    /// Orders cells by row index, then each row's run of cells by display column, which is the
    /// order the copy text is built in.
    /// </summary>
    private IEnumerable<DataGridCellInfo> QuickSort(DataGrid dataGrid, List<DataGridCellInfo> cells)
    {
        if (cells.Count == 0)
        {
            return cells;
        }

        // On range par index de row croissant
        var sortedOnRows = QuickSortOnRows(dataGrid, cells);

        // On range ensuite par index de column croissant les cellules sélectionnées
        _ = ((DataView)ItemsSource).Table;

        //sens ou elles seront mises
        var listCells = new List<DataGridCellInfo>();

        for (var i = 0; i< sortedOnRows.Count; i++)
        {
            var cellsOnRow = new List<DataGridCellInfo>();

            // Starts after the cells already placed and stops at the first cell on another row.
            // This works only because sortedOnRows is ordered by row.
            for (var j = listCells.Count; j< sortedOnRows.Count; j++)
            {
                //même row que la première cellule non encore placée
                if (sortedOnRows[j].Item == sortedOnRows[listCells.Count].Item)
                {
                    cellsOnRow.Add(sortedOnRows[j]);
                }
                else
                {
                    j = sortedOnRows.Count;
                }
            }

            listCells.AddRange(QuickSortOnColumns(cellsOnRow));
        }
        
        return listCells;
    }

    /// <summary>
    /// Quick sort on DisplayIndex around the middle element. Equal keys go to the upper list, and
    /// the order of equal cells is not kept.
    /// </summary>
    private IEnumerable<DataGridCellInfo> QuickSortOnColumns(List<DataGridCellInfo> cells)
    {
        if (cells.Count <= 1)
        {
            return cells;
        }

        int pivoindex = (int)cells.Count / 2;
        int pivodisplayindex = cells[pivoindex].Column.DisplayIndex;

        var listInf = new List<DataGridCellInfo>();
        var listSup = new List<DataGridCellInfo>();
        for (int i = 0; i < cells.Count; i++)
        {
            if (i != pivoindex)
            {
                if (cells[i].Column.DisplayIndex < pivodisplayindex)
                {
                    listInf.Add(cells[i]);
                }
                else
                {
                    listSup.Add(cells[i]);
                }
            }
        }

        var result = new List<DataGridCellInfo>();

        result.AddRange(QuickSortOnColumns(listInf));

        result.Add(cells[pivoindex]);
        
        result.AddRange(QuickSortOnColumns(listSup));

        return result;
    }

    /// <summary>
    /// Faire un tri selon l'index des rows (qui dépend de l'ordre efféctif dans la liste),
    /// Les cellules sélectionnées d'une row se retrouverons côte à côté
    /// </summary>
    private List<DataGridCellInfo> QuickSortOnRows(DataGrid dataGrid, List<DataGridCellInfo> cells)
    {
        _ = ((DataView)ItemsSource).Table;

        if (cells.Count <= 1)
        {
            return cells;
        }

        int pivoindex = (int)cells.Count / 2;
        // Every comparison calls FindSelectedRowIndex, a scan of Items, so sorting costs grow with
        // both the row count and the selection size.
        int pivoselectedRowindex = FindSelectedRowIndex(dataGrid, cells[pivoindex]);

        var listInf = new List<DataGridCellInfo>();
        var listSup = new List<DataGridCellInfo>();
        for (int i = 0; i < cells.Count; i++)
        {
            if (i != pivoindex)
            {
                if (FindSelectedRowIndex(dataGrid, cells[i]) < pivoselectedRowindex)
                {
                    listInf.Add(cells[i]);
                }
                else
                {
                    listSup.Add(cells[i]);
                }
            }
        }

        var result = new List<DataGridCellInfo>();

        result.AddRange(QuickSortOnRows(dataGrid, listInf));

        result.Add(cells[pivoindex]);
        
        result.AddRange(QuickSortOnRows(dataGrid, listSup));

        return result;
    }

    /// <summary>
    /// Pasting starts at the first selected cell's row and display column. Lines go to the rows shown
    /// below it, and lines past the last shown row are appended. Cells past the last column are dropped.
    /// Values are stored as doubles parsed in the current culture, with unparsable text stored as
    /// 0. Only when the flag is set and pasting starts at column 0 is the first cell kept as a
    /// string.
    /// </summary>
    protected static void Paste(DataGrid dataGrid, DataTable table, bool stringValuesInFirstColumnAllowed = false)
    {
        // "1\t2\r\n3\t4\r\n" splits into "1\t2\r", "3\t4\r" and "", and the empty last entry is
        // removed below.
        List<string> clipboardRows = new(Clipboard.GetText().Split(LineFeed));

        // Remove the last value that is caused by the split of the last carriage return value
        if (clipboardRows.Count > 0 && string.IsNullOrWhiteSpace(clipboardRows[clipboardRows.Count - 1]))
        {
            clipboardRows.RemoveAt(clipboardRows.Count - 1);
        }

        // Get first position
        var selectedCell = dataGrid.SelectedCells[0];
        var selectedRow = FindSelectedRowIndex(dataGrid, selectedCell);

        // If selected row is a builtin row or the selected row does not exist
        if (selectedRow == -1)
        {
            return;
        }

        // A null column means the paste starts at column 0.
        var selectedColumn = 0;

        if (selectedCell.Column != null)
        {
            selectedColumn = selectedCell.Column.DisplayIndex;
        }

        DataRow newRow = null;

        // A selected row that is still being added is handled separately, because it is not yet in
        // table.Rows.
        if (selectedCell.Item is DataRowView dataRowView && dataRowView.IsNew)
        {
            newRow = dataRowView.Row;
        }

        for (var i = 0; i < clipboardRows.Count; i++)
        {
            var clipboardCells = clipboardRows[i];

            if (clipboardCells.EndsWith(CarriageReturnString))
            {
                clipboardCells = clipboardCells[..^CarriageReturnString.Length];
            }

            var splittedCells = clipboardCells.Split(new char[] { CarriageReturnChar, Tab });

            if (newRow != null)
            {
                // Only the first clipboard line takes this path, because newRow is cleared. The
                // pending values are copied into a real row, nulls become 0, and the row is added.
                // CancelEdit then drops the grid's pending row. Writes below go to the added row
                // directly.
                var row = table.NewRow();

                for (var jj = 0; jj < table.Columns.Count; jj++)
                {
                    row[jj] = newRow.ItemArray[jj];
                }

                newRow = null;

                ReplaceRowCellsNull(row, table.Columns.Count, 0d);

                table.Rows.Add(row);

                dataGrid.CancelEdit();

                for (var j = 0; j < splittedCells.Length; j++)
                {
                    if ((selectedColumn + j) >= table.Columns.Count)
                    {
                        break;
                    }

                    if (stringValuesInFirstColumnAllowed
                        && selectedColumn == 0
                        && j == 0)
                    {
                        row[selectedColumn + j] = splittedCells[j];
                    }
                    else
                    {
                        // A failed parse leaves value at 0, so non-numeric text pastes as 0.
                        double.TryParse(splittedCells[j], out var value);

                        row[selectedColumn + j] = value;
                    }
                }
            }
            else if ((selectedRow + i) < dataGrid.Items.Count && dataGrid.Items[selectedRow + i] is DataRowView targetView)
            {
                for (var j = 0; j < splittedCells.Length; j++)
                {
                    if ((selectedColumn + j) >= table.Columns.Count)
                    {
                        break;
                    }

                    if (stringValuesInFirstColumnAllowed
                        && selectedColumn == 0
                        && j == 0)
                    {
                        targetView.Row[selectedColumn + j] = splittedCells[j];
                    }
                    else
                    {
                        double.TryParse(splittedCells[j], out var value);

                        targetView.Row[selectedColumn + j] = value;
                    }
                }
            }
            else
            {
                // Past the last row a new row is built. Cells left of selectedColumn or beyond the
                // pasted width stay DBNull until they are replaced with 0.
                var row = table.NewRow();

                for (var j = 0; j < splittedCells.Length; j++)
                {
                    if ((selectedColumn + j) >= table.Columns.Count)
                    {
                        break;
                    }

                    if (stringValuesInFirstColumnAllowed
                        && selectedColumn == 0
                        && j == 0)
                    {
                        row[selectedColumn + j] = splittedCells[j];
                    }
                    else
                    {
                        double.TryParse(splittedCells[j], out var value);

                        row[selectedColumn + j] = value;
                    }
                }

                ReplaceRowCellsNull(row, table.Columns.Count, 0d);

                table.Rows.Add(row);
            }
        }
    }

    /// <summary>
    /// Only the first columnsCount columns are checked. Non-null values are left untouched.
    /// </summary>
    private static void ReplaceRowCellsNull(DataRow dataRow, int columnsCount, object replacedValue)
    {
        for (var i = 0; i < columnsCount; i++)
        {
            if (dataRow[i] == DBNull.Value)
            {
                dataRow[i] = replacedValue;
            }
        }
    }

    /// <summary>
    /// As this method is static and generic, the call has to be T.Paste(dataGrid, collection, dataGrid.Selectedcells[0]
    /// T.Paste is not working  and Paste(dataGrid, collection, dataGrid.SelectedCells[0]) has to be called 
    /// </summary>
    protected static void Paste<T>(DataGrid dataGrid, IList<IPastable> currentValues, DataGridCellInfo currentCell) where T : IPastable, new()
    {
        // Each line's cells go to IPastable.Paste with start column 0, so the item maps fields
        // itself whatever column is selected. Lines past the end of currentValues become new T
        // instances appended to it.
        List<string> clipboardRows = new(Clipboard.GetText().Split(LineFeed));

        // Remove the last value that is caused by the split of the last carriage return value
        if (clipboardRows.Count > 0 && string.IsNullOrWhiteSpace(clipboardRows[clipboardRows.Count - 1]))
        {
            clipboardRows.RemoveAt(clipboardRows.Count - 1);
        }

        // Get first position
        var selectedRow = currentCell.Item is IPastable item ? currentValues.IndexOf(item) : FindSelectedRowIndex(dataGrid, currentCell);

        // If selected row is a builtin row or the selected row does not exist
        if (selectedRow == -1)
        {
            return;
        }

        for (var i = 0; i < clipboardRows.Count; i++)
        {
            var clipboardCells = clipboardRows[i];

            if (clipboardCells.EndsWith(CarriageReturnString))
            {
                clipboardCells = clipboardCells[..^CarriageReturnString.Length];
            }

            var splittedCells = clipboardCells.Split(new char[] { CarriageReturnChar, Tab });


            if ((selectedRow + i) < currentValues.Count)
            {
                var currentValue = currentValues.ElementAt(selectedRow + i);
                currentValue.Paste(splittedCells, 0);
            }
            else
            {
                var newValue = new T();

                newValue.Paste(splittedCells, 0);

                currentValues.Add(newValue);
            }
        }
    }
    #endregion Copy/Paste

    #region Delete
    /// <summary>
    /// Base runs first, so the grid's own Delete handling happens before the rows are removed.
    /// </summary>
    protected override void OnPreviewKeyDown(KeyEventArgs e)
    {
        base.OnPreviewKeyDown(e);

        if (e.Key == Key.Delete && e.OriginalSource is not TextBox)
        {
            DeleteSelectedRows();
        }
    }

    /// <summary>
    /// Delete all selected rows
    /// </summary>
    private void DeleteSelectedRows()
    {
        // GetSelectedRows returns a separate list, so deleting rows does not disturb the sequence
        // being looped over.
        foreach (var dataRow in GetSelectedRows())
        {
            // We need to delete the row, so that we cannot undo because
            // the GridView does not recover rows like properties change in a textbox
            dataRow.Delete();
        }
    }

    /// <summary>
    /// Convert the <c>SelectedCells</c> to <c>DataRow</c>
    /// </summary>
    private IEnumerable<DataRow> GetSelectedRows()
    {
        var result = new List<DataRow>();

        foreach (var selectedItem in SelectedCells)
        {
            // Each row is listed once even when several of its cells are selected. Items that are
            // not DataRowView, such as the new-item placeholder, are skipped.
            if (selectedItem.Item is DataRowView dataRowView
                && !result.Contains(dataRowView.Row))
            {
                result.Add(dataRowView.Row);
            }
        }

        return result;
    }
    #endregion Delete

    #endregion Methods
}
