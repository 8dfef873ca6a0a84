/*
 * Flattens a WPF view into a DataTable for export. It first collects every UIElement under the
 * root in depth-first visual order. It then builds the columns: the fixed section, description and
 * unit headers, plus one column per visible site or visible site sub-column. Next it walks the
 * same elements, writing each one's text into a cell. A TableIndexes cursor, passed by ref, picks
 * that cell. TreeViewItems open a new section below the lowest row used so far.
 * DescriptionToggleButtons and ColumnStackPanels step to the next column and go back to the
 * section top. Each written cell moves one row down, and rows are added on demand.
 */
using GalviNor.Common.UI;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.UI.Converters;
using GalviNor.IBioref.UI.Views.ParametersAndResults;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;

namespace GalviNor.IBioref.UI
{
    public class VisualTreeReader
    {
        /// <summary>
        /// Cell cursor for the content walk. Both section fields track the current section's top
        /// row and the lowest row written so far, so the next section can start underneath it.
        /// </summary>
        private struct TableIndexes
        {
            public int ColumnIndex;
            public int RowIndex;
            public int CurrentSectionRowIndexStart;
            public int MaxSectionRowIndexReached;
        }

        /// <summary>
        /// Converts the controls of the visual tree into 2 Dimension data table.
        /// </summary>
        /// <param name="parentControl"></param>
        /// <param name="ignoreCollapsedControls">if true, skip all control which Visibility has been set to "Collapsed".</param>
        /// <returns></returns>
        public static DataTable GetChildControlsContent(object parentControl, bool ignoreCollapsedControls)
        {
            // Throws InvalidCastException if the root is not a FrameworkElement.
            var fullscreenTables = (FrameworkElement)parentControl;

            // The same list feeds both column generation and cell filling, so cell order follows
            // visual-tree order.
            var uiElements = GetChildControls<UIElement>(fullscreenTables, ignoreCollapsedControls).ToList();
            var tableName = GetTableName(fullscreenTables);
            var table = GenerateDataTableWithColumns(uiElements, tableName);

            var tableIndexes = new TableIndexes();

            foreach (var eachUiElement in uiElements)
            {
                var content = GetContent(eachUiElement, ref tableIndexes);

                // Empty text and "NaN" produce no cell and do not move the row; a Label with null
                // content returns a space, so it still occupies a cell.
                if (!string.IsNullOrEmpty(content) && content != double.NaN.ToString(CultureInfo.InvariantCulture))
                {
                    AddRowsIfRequired(table, tableIndexes.RowIndex);

                    SetDataRowFieldValue(table, tableIndexes, content);

                    // GetMaxSectionRowIndex works on a copy, so its result must be stored back
                    // here.
                    tableIndexes.MaxSectionRowIndexReached = GetMaxSectionRowIndex(tableIndexes);

                    tableIndexes.RowIndex++;
                }
            }

            return table;
        }

        /// <summary>
        /// Enumerate control in the Visual Tree the order they are drawn on screen using recursion.
        /// </summary>
        /// <typeparam name="T">Type implementing the UIElement interface</typeparam>
        /// <param name="parentControl"></param>
        /// <param name="ignoreCollapsedControls">if true, skip all control which Visibility has been set to "Collapsed".</param>
        /// <returns></returns>
        public static IEnumerable<object> GetChildControls<T>(DependencyObject parentControl, bool ignoreCollapsedControls = false)
            where T : UIElement
        {
            var fullscreenControls = new List<object>();

            var parent = parentControl as FrameworkElement;
            // A root that is not a FrameworkElement is never treated as collapsed.
            if (parent is { Visibility: Visibility.Collapsed } && ignoreCollapsedControls)
            {
                return fullscreenControls;
            }

            var childrenCount = VisualTreeHelper.GetChildrenCount(parentControl);
            for (var itemsCount = 0; itemsCount <= childrenCount - 1; itemsCount++)
            {
                var child = (Visual)VisualTreeHelper.GetChild(parentControl, itemsCount);

                // Children that are not FrameworkElements are skipped together with their whole
                // subtree.
                if (child is not FrameworkElement childFrameworkElement)
                {
                    continue;
                }

                if (!ignoreCollapsedControls || childFrameworkElement.Visibility != Visibility.Collapsed)
                {
                    if (child is T)
                    {
                        fullscreenControls.Add(child);
                    }
                }

                // The T filter limits only what is added; recursion descends through every element
                // type, and a collapsed child returns an empty list from the check above when
                // collapsed controls are ignored.
                if (VisualTreeHelper.GetChildrenCount(child) > 0)
                {
                    fullscreenControls.AddRange(GetChildControls<T>(child, ignoreCollapsedControls));
                }
            }
            return fullscreenControls;
        }

        /// <summary>
        /// Alternative method to Visual Tree Recursion, allowing to cherry pick what we need faster than recursion. We use it to read the site level headers.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="dependencyObj"></param>
        /// <returns></returns>
        public static IEnumerable<T> FindVisualChildren<T>(DependencyObject dependencyObj)
            where T : DependencyObject
        {
            // Lazy depth-first enumeration with no visibility filter; a null start yields nothing.
            if (dependencyObj is not null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(dependencyObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(dependencyObj, i);
                    if (child is not null and T)
                    {
                        yield return (T)child;
                    }

                    foreach (T childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }

        private static string GetTableName(FrameworkElement frameworkElement)
        {
            if (frameworkElement is null)
            {
                throw new ArgumentNullException(nameof(frameworkElement));
            }

            // The table name is the root's Tag text, or empty when no Tag is set.
            return frameworkElement.Tag?.ToString() ?? string.Empty;
        }

        #region Datatable Generation

        /// <summary>
        /// Creates the headers section of a datatable, containing the column headers.
        /// This approach would fail if the headers names are duplicated.
        /// </summary>
        /// <param name="controls"></param>
        /// <returns></returns>
        private static DataTable GenerateDataTableWithColumns(IEnumerable<object> controls, string tableName)
        {
            var table = new DataTable(tableName);

            // These three fixed columns come first, so site columns start at index 3; a repeated
            // column name makes DataTable throw DuplicateNameException.
            table.Columns.Add(ResourceManagerService.GetResourceString("GenericResource", "Excel_SectionHeader"));
            table.Columns.Add(ResourceManagerService.GetResourceString("GenericResource", "Excel_DescriptionHeader"));
            table.Columns.Add(ResourceManagerService.GetResourceString("GenericResource", "Excel_UnitHeader"));

            // Site columns are added in the visual order of the header panels.
            var siteLevelHeaderColumnList = controls.OfType<HeaderColumnStackPanel>();
            foreach (var eachSiteLevelHeaderColumn in siteLevelHeaderColumnList)
            {
                AddSiteColumns(table, eachSiteLevelHeaderColumn);
            }

            return table;
        }

        private static void AddSiteColumns(DataTable table, HeaderColumnStackPanel siteLevelHeaderColumn)
        {
            if (siteLevelHeaderColumn.Visibility != Visibility.Visible)
            {
                return;
            }

            // Get the site name
            var siteColumnBorder = siteLevelHeaderColumn.Children.OfType<Border>().Single();
            var siteColumnSiteName = (StackPanel)siteColumnBorder.Child;
            var siteName = GetSiteName(siteColumnSiteName).Text;
            var controls = GetChildControls<SubHeaderColumn>(siteColumnSiteName);

            // Get the sub column header, If all column header are hidden, get the site name column header
            var siteColumnHeaders = controls.OfType<SubHeaderColumn>().ToList();
            var firstLevelColumnHeaderCollapsed = siteColumnHeaders.All(s => s.Visibility != Visibility.Visible);
            // With no sub-headers, or none visible, the site gets one column named after the site
            // itself.
            if (!siteColumnHeaders.Any() || firstLevelColumnHeaderCollapsed)
            {
                table.Columns.Add(siteName);
                return;
            }

            foreach (var eachSubHeaderColumn in siteColumnHeaders)
            {
                if (eachSubHeaderColumn.Visibility == Visibility.Visible)
                {
                    AddColumns(table, siteName, eachSubHeaderColumn);
                }
            }
        }

        private static TextBlock GetSiteName(StackPanel stackPanel)
        {
            // Searches nested StackPanels depth-first and returns the first TextBlock found, or
            // null.
            foreach (var item in stackPanel.Children)
            {
                if (item is TextBlock textBlock)
                {
                    return textBlock as TextBlock;
                }

                if (item is StackPanel stackP)
                {
                    var siteName = GetSiteName(stackP);
                    if (siteName is not null)
                    {
                        return siteName;
                    }
                }
            }

            return null;
        }

        private static void AddColumns(DataTable table, string siteName, SubHeaderColumn siteColumnHeader)
        {
            if (siteColumnHeader.Content is not Grid grid)
            {
                return;
            }

            // Each column name is the site name and the header text on two lines. All TextBlock
            // columns are added before all ComboBox columns, whatever their layout order.
            foreach (var columnHeaderName in grid.Children.OfType<TextBlock>())
            {
                table.Columns.Add($"{siteName}\r\n{columnHeaderName.Text}");
            }

            foreach (var columnHeaderName in grid.Children.OfType<ComboBox>())
            {
                table.Columns.Add($"{siteName}\r\n{columnHeaderName.Text}");
            }
        }

        #endregion Datatable Generation

        #region Datatable Value Reading

        /// <summary>
        /// The branch order matters: ComboBoxHeaderColumn is tested before ComboBox so header
        /// combos yield nothing. Only the TreeViewItem, ColumnStackPanel and toggle branches move
        /// the cursor, and unlisted types give an empty string.
        /// </summary>
        private static string GetContent(object control, ref TableIndexes tableIndexes)
        {
            var returnValue = string.Empty;

            if (control is null)
            {
                return returnValue;
            }

            if (control is Label label)
            {
                returnValue = GetContent(label);
            }
            else
            if (control is ComboBoxHeaderColumn)
            { }
            else
            if (control is ComboBox comboBox)
            {
                returnValue = GetContent(comboBox);
            }
            else
            if (control is TreeviewTextBox treeviewTextBox)
            {
                returnValue = GetContent(treeviewTextBox);
            }
            else
            if (control is NumberTextBox numberTextBox)
            {
                returnValue = GetContent(numberTextBox);
            }
            else
            if (control is CheckBox checkBox)
            {
                returnValue = GetContent(checkBox);
            }
            else
            if (control is TreeViewItem treeViewItem)
            {
                returnValue = GetContent(treeViewItem, ref tableIndexes);
            }
            else
            if (control is ColumnStackPanel columnStackPanel)
            {
                SkipColumnStackPanel(columnStackPanel, ref tableIndexes);
            }
            else
            if (control is DescriptionToggleButton descriptionToggleButton)
            {
                returnValue = GetContent(descriptionToggleButton, ref tableIndexes);
            }
            return returnValue;
        }

        private static string GetContent(Label label)
        {
            if (label is null)
            {
                return string.Empty;
            }

            if (label.Content is null)
            {
                return " "; // returning a space allow to differentiate empty cells in DataGrid, otherwise it would revert the the default row header value.
            }

            if (label.Content is TextBlock textBlock)
            {
                return textBlock.Text;
            }

            // With ContentStringFormat "{0:F2}" and content 3.14159 the cell becomes "3.14";
            // without a format the content's ToString is used.
            return !string.IsNullOrEmpty(label.ContentStringFormat)
                ? string.Format(label.ContentStringFormat, label.Content)
                : label.Content.ToString();
        }

        private static string GetContent(ComboBox comboBox)
        {
            return comboBox is not null
                ? comboBox.Text
                : string.Empty;
        }

        private static string GetContent(ToggleButton toggleButton, ref TableIndexes tableIndexes)
        {
            if (toggleButton?.DataContext is null)
            {
                return string.Empty;
            }

            // Returns to the section's top row in the next column, so a description column lines
            // up with the section header row.
            tableIndexes.RowIndex = tableIndexes.CurrentSectionRowIndexStart;
            tableIndexes.ColumnIndex++;
            return toggleButton.DataContext.ToString();
        }

        private static string GetContent(TreeviewTextBox treeviewTextBox)
        {
            if (treeviewTextBox is null)
            {
                return string.Empty;
            }

            // A NaN Value falls back to the raw text; otherwise the number uses invariant
            // formatting, e.g. 1234.5 becomes "1234.5" under any UI culture.
            return double.IsNaN(treeviewTextBox.Value)
                ? treeviewTextBox.Text
                : treeviewTextBox.Value.ToString(CultureInfo.InvariantCulture);
        }

        private static string GetContent(CheckBox checkBox)
        {
            if (checkBox is null)
            {
                return string.Empty;
            }

            // In case we want to display a textual content with an incorporated checkbox
            if (checkBox.Content is not null && !string.IsNullOrEmpty(checkBox.Content.ToString()))
            {
                return checkBox.Content.ToString();
            }

            // Reached only when there is no content or its text is empty; an unset IsChecked counts as "False".
            return (checkBox.IsChecked.HasValue && checkBox.IsChecked.Value).ToString();
        }

        private static string SkipCheckBox(CheckBox checkBox)
        {
            return string.Empty;
        }

        private static string GetContent(TreeViewItem treeViewItem, ref TableIndexes tableIndexes)
        {
            var returnValue = GetContent(treeViewItem);

            // Example from all-zero indexes: the first TreeViewItem sets the start to 0+1 = 1,
            // writes at row 1, column 0, and leaves row 0 empty; the maximum becomes 1 and the row
            // 2. A later section starts one row below the lowest row written so far.
            tableIndexes.CurrentSectionRowIndexStart = tableIndexes.MaxSectionRowIndexReached + 1;
            tableIndexes.RowIndex = tableIndexes.CurrentSectionRowIndexStart;
            tableIndexes.ColumnIndex = 0;

            return returnValue;
        }

        private static string GetContent(TreeViewItem treeViewItem)
        {
            if (treeViewItem is null)
            {
                return string.Empty;
            }

            var header = treeViewItem.Header as TextBlock;
            // A header that is neither a TextBlock nor a string yields empty text, so no cell is
            // written but the cursor still moves to the new section.
            return header is not null
                ? header.Text
                : treeViewItem.Header as string ?? string.Empty;
        }

        private static string GetContent(NumberTextBox textBox)
        {
            return textBox is not null
                ? textBox.Text
                : string.Empty;
        }

        private static void SkipColumnStackPanel(ColumnStackPanel columnStackPanel, ref TableIndexes tableIndexes)
        {
            if (columnStackPanel is null)
            {
                return;
            }

            // Only reached for collapsed panels when collapsed controls are not ignored; such a
            // panel does not move the cursor.
            if (columnStackPanel.Visibility == Visibility.Collapsed)
            {
                return;
            }

            tableIndexes.ColumnIndex++;
            // Values in the new column start one row below the section's top row, which holds the
            // section or description text.
            tableIndexes.RowIndex = tableIndexes.CurrentSectionRowIndexStart + 1;
        }

        private static void AddRowsIfRequired(DataTable table, int rowIndex)
        {
            // Example: with 2 existing rows and rowIndex 4, 3 rows are added (indices 2 to 4);
            // when enough rows already exist the count is zero or negative and nothing is added.
            var rowsToAdd = rowIndex - table.Rows.Count + 1;
            for (var i = 0; i < rowsToAdd; i++)
            {
                table.Rows.Add();
            }
        }

        private static void SetDataRowFieldValue(DataTable table, TableIndexes tableIndexes, string content)
        {
            // Uses the column by position; a column index past the last column throws.
            table.Rows[tableIndexes.RowIndex].SetField(tableIndexes.ColumnIndex, content);
        }

        private static int GetMaxSectionRowIndex(TableIndexes tableIndexes)
        {
            // The struct arrives by value, so this assignment changes only the local copy; the
            // caller keeps the returned maximum.
            if (tableIndexes.MaxSectionRowIndexReached < tableIndexes.RowIndex)
            {
                tableIndexes.MaxSectionRowIndexReached = tableIndexes.RowIndex;
            }

            return tableIndexes.MaxSectionRowIndexReached;
        }

        #endregion Datatable Value Reading
    }
}
