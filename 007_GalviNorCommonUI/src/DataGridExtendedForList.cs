/*
 * Shows a collection of IPastable items and pastes tab-separated clipboard text on Ctrl+V. It
 * removes the selected items on Delete. Both keys are ignored while a cell is being edited. Each
 * change runs the CollectionChanging command before it and CollectionChanged after it, each with a
 * null parameter. A paste maps clipboard lines to items from the selected row down. Each item gets
 * its line's cells and the start column, and new items are created once the lines run past the
 * end.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;

namespace GalviNor.Common.UI;

public class DataGridExtendedForList : DataGrid
{
    #region Fields
    /// <summary>
    /// Set when a cell edit begins and cleared only when an edit ends without being cancelled.
    /// While it is set, Delete and Ctrl+V are left to the cell editor.
    /// </summary>
    private bool _IsEditing;
    private const string CarriageReturnString = "\r";
    private const char CarriageReturnChar = '\r';
    private const char Tab = '\t';
    private const char LineFeed = '\n';

    public static readonly DependencyProperty CollectionChangingProperty =
        DependencyProperty.Register(
            nameof(CollectionChanging),
            typeof(ICommand),
            typeof(DataGridExtendedForList));

    public static readonly DependencyProperty CollectionChangedProperty =
        DependencyProperty.Register(
            nameof(CollectionChanged),
            typeof(ICommand),
            typeof(DataGridExtendedForList));
    #endregion Fields

    #region Properties
    public ICommand CollectionChanging
    {
        get => (ICommand)GetValue(CollectionChangingProperty);
        set => SetValue(CollectionChangingProperty, value);
    }

    public ICommand CollectionChanged
    {
        get => (ICommand)GetValue(CollectionChangedProperty);
        set => SetValue(CollectionChangedProperty, value);
    }
    #endregion Properties

    #region Methods

    #region Copy/Paste
    public void PasteCommand()
    {
        // Pasting starts at the first selected cell's row and at its column's display index.
        var selectedCell = SelectedCells[0];
        var selectedRow = FindSelectedRowIndex(this, selectedCell);
        var selectedColumn = selectedCell.Column.DisplayIndex;

        // If selected row is a builtin row or the selected row does not exist
        if (selectedRow == -1)
        {
            return;
        }

        CollectionChanging?.Execute(null);
        Paste((IEnumerable<IPastable>)ItemsSource, selectedRow, selectedColumn);
        CollectionChanged?.Execute(null);
    }

    /// <summary>
    /// Returns -1 when the item is not among ItemsSource; the new-item row counts as the place
    /// after the last item.
    /// </summary>
    private static int FindSelectedRowIndex(DataGrid datagrid, DataGridCellInfo selectedCell)
    {
        var i = 0;
        foreach (var item in datagrid.ItemsSource)
        {
            if (item == selectedCell.Item)
            {
                return i;
            }

            i++;
        }

        // The new-item placeholder row maps to the item count, for example 3 for a three-item
        // list, so pasting there appends.
        return selectedCell.Item == CollectionView.NewItemPlaceholder ? i : -1;
    }

    /// <param name="currentValues">
    /// The current <see cref="IPastable" />.
    /// </param>
    /// <param name="selectedRow">
    /// The first selected row.
    /// </param>
    /// <param name="selectedColumn">
    /// The first selected column.
    /// </param>
    protected static void Paste(IEnumerable<IPastable> currentValues, int selectedRow, int selectedColumn)
    {
        if (selectedRow == -1)
        {
            return;
        }

        // Lines are split on '\n', and a trailing '\r' is trimmed from each line below. Text that
        // ends in a newline leaves an empty last entry, which is dropped here, so "a\tb\r\n" gives
        // one line.
        var clipboardRows = new List<string>(Clipboard.GetText().Split(LineFeed));

        // Remove the last value that is caused by the split of the last carriage
        // return value
        if (clipboardRows.Count > 0 && string.IsNullOrWhiteSpace(clipboardRows[clipboardRows.Count - 1]))
        {
            clipboardRows.RemoveAt(clipboardRows.Count - 1);
        }

        for (var i = 0; i < clipboardRows.Count; i++)
        {
            var clipboardCells = clipboardRows[i];

            if (clipboardCells.EndsWith(CarriageReturnString))
            {
                clipboardCells = clipboardCells[..^CarriageReturnString.Length];
            }

            var splittedCells = clipboardCells.Split(new[] { CarriageReturnChar, Tab });

            // Lines that fall on existing items overwrite them, and the rest append. For example,
            // three lines pasted at row 1 of a two-item list update item 1 and add two new items.
            if ((selectedRow + i) < currentValues.Count())
            {
                var currentValue = currentValues.ElementAt(selectedRow + i);
                currentValue.Paste(splittedCells, selectedColumn);
            }
            else
            {
                var newValue = GetNew(currentValues);

                if (newValue != null)
                {
                    Add(currentValues, newValue);

                    newValue.Paste(splittedCells, selectedColumn);
                }
            }
        }
    }

    private static void Add<T>(IEnumerable<T> values, T value) where T : IPastable
    {
        // The parameter is only an IEnumerable, so Add is found by reflection. If the runtime type
        // has no Add method, ?. skips the call and nothing is added.
        values.GetType()
            .GetMethod("Add")?.Invoke(values, new object[] { value });
    }

    private static void Remove<T>(IEnumerable<T> values, T value) where T : IPastable
    {
        values.GetType()
            .GetMethod("Remove")?.Invoke(values, new object[] { value });
        Console.Out.WriteLine($"Removed {value}");
    }

    private static T GetNew<T>(IEnumerable<T> values) where T : IPastable
    {
        // Uses the runtime collection's first generic type argument rather than T. That type needs
        // a public parameterless constructor.
        return (T)Activator.CreateInstance(values.GetType()
            .GenericTypeArguments[0]);
    }
    #endregion Copy/Paste

    #region Delete
    protected override void OnBeginningEdit(DataGridBeginningEditEventArgs e)
    {
        _IsEditing = true;

        base.OnBeginningEdit(e);
    }

    protected override void OnCellEditEnding(DataGridCellEditEndingEventArgs e)
    {
        base.OnCellEditEnding(e);

        // A cancelled edit end keeps the cell in edit mode, so the flag stays set.
        if (!e.Cancel)
        {
            _IsEditing = false;
        }
    }

    protected override void OnPreviewKeyDown(KeyEventArgs e)
    {
        base.OnPreviewKeyDown(e);

        if (e.Key == Key.Delete && !_IsEditing)
        {
            DeleteSelectedRows();
        }

        if (e.Key == Key.V && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control && !_IsEditing
            && SelectedCells.Count > 0)
        {
            PasteCommand();
        }
    }

    /// <summary>
    /// Delete all selected rows
    /// </summary>
    private void DeleteSelectedRows()
    {
        CollectionChanging?.Execute(null);

        var collection = ItemsSource;


        if (collection is not IEnumerable<IPastable> pastables)
        {
            return;
        }

        // The selection is copied first because removals change it during the loop. Several cells
        // on one row share an item, and Contains skips that item after its first removal.
        foreach (var item in SelectedCells.ToList())
        {
            if (SelectedCells.Count == 0)
            {
                break;
            }

            if (item.Item is IPastable entity
                && pastables.Contains(entity))
            {
                Remove(pastables, entity);
            }
        }

        // Setting ItemsSource to null and back rebuilds the rows, so removals show even without
        // change notifications.
        ItemsSource = null;
        ItemsSource = collection;

        CollectionChanged?.Execute(null);
    }
    #endregion Delete

    #endregion Methods
}
