namespace GalviNor.IBioref.UI.Views.Charts;

using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.CultureManagement;

public static class ChartDataGridManager {

    /// <summary>
    /// Values are grouped by column under its SortMemberPath, despite the "rows" name. Each output
    /// line i joins the i-th value of every column in dictionary order, below a header line of
    /// distinct column titles.
    /// </summary>
    public static void CopySelectedCellsToClipboard(IList<DataGridCellInfo> selectedCells) {
        // Dictionary to store the unique rows with list of cells
        Dictionary<string, List<string>> rows = [];

        // List to store the headers of the columns
        List<string> headers = [];

        // Iterate through the selected cells
        foreach (var cell in selectedCells) {
            string columnHeader = cell.Column.Header?.ToString();

            // Check if the header is a TextBlock
            if (cell.Column.Header is TextBlock textBlock) {
                // A TextBlock header is read through Text, so the copied title is the visible text
                // rather than the control's ToString result.
                columnHeader = textBlock.Text;
            }

            string property = cell.Column.SortMemberPath;

            // Cells in columns without a readable header are left out of both the header line and
            // the values.
            if (!string.IsNullOrWhiteSpace(columnHeader)) {
                // Add the column header to the list if it's not already there
                if (!headers.Contains(columnHeader)) {
                    headers.Add(columnHeader);
                }

                // If the row doesn't exist in the dictionary, add it
                if (!rows.ContainsKey(property)) {
                    rows[property] = new List<string>();
                }

                // Add the cell value to the corresponding row list
                object item = cell.Item;
                var value = GetPropertyFromHeader(property, item);
                // For SortMonthlyCosts View, we need to convert the value to percent for the Percentage column
                if (value != null) {

                    if (columnHeader == ResourceManagerService.GetResourceString("Property", "CostItemInputSelection_Percentage")) {
                        // Percentage values are parsed with the invariant culture and scaled to a
                        // fraction, so "25" becomes 0.25.
                        value = float.Parse(System.Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture), System.Globalization.CultureInfo.InvariantCulture.NumberFormat) / 100;
                    }

                    rows[property].Add(value.ToString());
                } else {
                    rows[property].Add("");
                }
            }
        }

        if (rows.Count == 0) {
            return;
        }

        // Convert the headers and cell values into a string in CSV format
        string clipboardText = "";

        // Add each header, separated by a comma
        for (int i = 0; i < headers.Count; i++) {
            clipboardText += headers.ElementAt(i) + ",";
        }

        // Remove the trailing comma and move to the next line
        clipboardText = clipboardText.Remove(clipboardText.Length - 1);
        clipboardText += System.Environment.NewLine;


        // Add the cell values for each unique row
        var totalEntriesPerRow = rows.ElementAt(0).Value.Count;
        for (int i = 0; i < totalEntriesPerRow; i++) {
            for (int j = 0; j < rows.Count; j++) {
                clipboardText += rows.ElementAt(j).Value.ElementAt(i) + ",";
            }

            // Remove the trailing comma and move to the next line for each row
            clipboardText = clipboardText.Remove(clipboardText.Length - 1);
            clipboardText += System.Environment.NewLine;
        }

        // Copy the formatted text to the clipboard
        Clipboard.SetText(clipboardText, TextDataFormat.CommaSeparatedValue);
    }



    private static object GetPropertyFromHeader(string property, object obj) {
        object temp = obj;

        // Propery path can go coule levels deeps: Object.RandomObject.RandomValue
        string[] deepPath = property.Split('.');
        int i = 0;
        while (i < deepPath.Length) {
            // Each segment is read by reflection on the runtime type. A null value or a missing
            // property at any step gives null.
            temp = temp?.GetType().GetProperty(deepPath[i])?.GetValue(temp, null);
            i++;
        }

        return temp;
    }
}
