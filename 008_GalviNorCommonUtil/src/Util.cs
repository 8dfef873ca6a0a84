namespace GalviNor.Common.Util
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Globalization;
    using System.Linq;
    using System.Linq.Expressions;
    using Common.Enum;

    /// <summary>
    /// Utility class.
    /// </summary>
    public static class Util
    {
        /// <summary>
        /// Are all items in the list the same type?
        /// </summary>
        /// <param name="values">Values to test.</param>
        /// <returns>
        /// True if all items are the same type
        /// </returns>
        public static bool AreAllItemsFromCollectionSameType(List<object> values)
        {
            object firstObject = null;

            if (values.Count == 0)
            {
                // An empty list reports false rather than vacuously true.
                return false;
            }

            foreach (object currentObject in values)
            {
                if (firstObject == null)
                {
                    firstObject = currentObject;
                }

                // A null item throws here, since GetType is called on it.
                if (firstObject.GetType() != currentObject.GetType())
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Sets an item name1, name2, name3, etc...
        /// </summary>
        /// <param name="object">The object.</param>
        /// <param name="collection">The collection.</param>
        /// <param name="prefix">The prefix.</param>
        /// <param name="separatorIsParenthesis">Is the separator is a parenthesis ?</param>
        /// <param name="startFromSecondIndex">Should we start the naming process starting at no index ?</param>
        public static void SetCollectionItemDefaultName(IObjectBase @object, IEnumerable collection, string prefix, bool separatorIsParenthesis = true, bool startFromSecondIndex = false)
        {
            if (@object == null)
            {
                throw new ArgumentNullException("object");
            }

            if (collection == null)
            {
                throw new ArgumentNullException("collection");
            }

            if (string.IsNullOrEmpty(prefix))
            {
                throw new ArgumentNullException("prefix");
            }

            int index = 1;
            bool hasToIncrementIndex;
            string newName;

            // Tries index 1, 2, 3, ... until no other item in the collection uses the name and no
            // item's name extends it as a prefix.
            do
            {
                hasToIncrementIndex = false;
                string suffix = GetSuffix(separatorIsParenthesis, startFromSecondIndex, index);

                if (separatorIsParenthesis)
                {
                    newName = prefix + suffix;
                }
                else
                {
                    // With a prefix of "0" and dot separators the name is the bare index, "1",
                    // "2", ... without the prefix.
                    newName = prefix.Equals("0")
                        ? index.ToString(CultureInfo.InvariantCulture)
                        : prefix + suffix;
                }

                // The object's own current name does not count as a clash, but any longer name
                // starting with the candidate does; with "Item(1)" and "Item(10)" present,
                // "Item(1)" is skipped.
                if (!collection.OfType<IObjectBase>().Any(objetBase =>
                    objetBase.Name == newName && !ReferenceEquals(@object, objetBase)
                    || (objetBase.Name != newName && objetBase.Name.StartsWith(newName))))
                {
                    continue;
                }

                hasToIncrementIndex = true;
                index++;
            }
            while (hasToIncrementIndex);

            @object.Name = newName;
        }

        /// <summary>
        /// Gets the suffix.
        /// </summary>
        /// <param name="separatorIsParenthesis">Is the separator is a parenthesis ?</param>
        /// <param name="startFromSecondIndex">Should we start the naming process starting at no index ?</param>
        /// <param name="indice">The indice.</param>
        /// <returns>The suffix to use.</returns>
        private static string GetSuffix(bool separatorIsParenthesis, bool startFromSecondIndex, int indice)
        {
            string suffix;

            if (separatorIsParenthesis)
            {
                // With startFromSecondIndex the first candidate is the bare prefix, then "(2)" or
                // ".2" onward.
                suffix = startFromSecondIndex
                    ? indice == 1 ? string.Empty : $"({indice})"
                    : $"({indice})";
            }
            else
            {
                suffix = startFromSecondIndex
                    ? indice == 1 ? string.Empty : $".{indice}"
                    : $".{indice}";
            }

            return suffix;
        }

        /// <summary>
        /// Validates that a table contains the same data has another.
        /// Doesn't use a type comparison so that a table converted in import / export can contain the same data.
        /// </summary>
        /// <param name="first">The first data table.</param>
        /// <param name="second">The second data table.</param>
        /// <returns>Do the tables contan the same data?</returns>
        /// <exception cref="System.ArgumentException">throw new ArgumentException("first");</exception>
        public static bool DataTableContainSameData(DataTable first, DataTable second)
        {
            if (first == null)
            {
                throw new ArgumentException("first");
            }

            if (second == null)
            {
                throw new ArgumentException("second");
            }

            if (first.Columns.Count != second.Columns.Count)
            {
                return false;
            }

            if (first.Rows.Count != second.Rows.Count)
            {
                return false;
            }

            // Values are compared as strings, so 1 as int and "1" as text match, while 1.0 and 1
            // do not.
            for (int column = 0; column < first.Columns.Count; column++)
            {
                for (int row = 0; row < first.Rows.Count; row++)
                {
                    // A DBNull cell becomes the empty string, so it equals an empty text value.
                    string firstValue = first.Rows[row][column].ToString();
                    string secondValue = second.Rows[row][column].ToString();
                    if (!firstValue.Equals(secondValue))
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Converts a DataTable to a string value using the given delimiters (defaults to Tabulator and new line)
        /// Note: value will contain the column names as the first row
        /// Values that contain either delimiter will have it replaced by a space character
        /// </summary>
        /// <param name="datas">The datas held in a DataTable object</param>
        /// <param name="columnSeparator">The delimiter for the columns (defaults to '\t')</param>
        /// <param name="rowSeparator">The delimiter for the rows (defaults to '\n')</param>
        /// <returns>The string version of the DataTable content, using the given delimiters</returns>
        public static string ConvertToString(this DataTable datas, string columnSeparator = "\t", string rowSeparator = "\n")
        {
            string result = GetColumnNames(datas, columnSeparator, rowSeparator);

            // The header row is followed by a row separator even for an empty table.
            result += rowSeparator;

            foreach (DataRow row in datas.Rows)
            {
                foreach (object cell in row.ItemArray)
                {
                    // Cell text is built by repeated concatenation, which grows quadratically for
                    // large tables.
                    result += SanitizeContent(cell.ToString(), columnSeparator, rowSeparator);
                    result += columnSeparator;
                }

                // Only one trailing separator is stripped, so an empty last cell keeps its content
                // boundary.
                result = RemoveLastColumnSeparator(result, columnSeparator);

                result += rowSeparator;
            }

            return result;
        }

        /// <summary>
        /// Gets the column names of the given DataTable
        /// </summary>
        /// <param name="datas">The given DataTable</param>
        /// <param name="columnSeparator">The column delimiter</param>
        /// <param name="rowSeparator">The row delimiter</param>
        /// <returns>The column names separated by the given delimiter</returns>
        private static string GetColumnNames(DataTable datas, string columnSeparator, string rowSeparator)
        {
            string result = string.Empty;

            foreach (DataColumn column in datas.Columns)
            {
                // Each separator inside a name becomes a space so the header keeps one field per
                // column.
                result += SanitizeContent(column.ColumnName.Replace("\r\n", " "), columnSeparator, rowSeparator);
                result += columnSeparator;
            }

            return RemoveLastColumnSeparator(result, columnSeparator);
        }

        /// <summary>
        /// Removes all occurrences of row and column separator from the given string
        /// </summary>
        /// <param name="contentToSanitize">The string</param>
        /// <param name="columnSeparator">The column delimiter</param>
        /// <param name="rowSeparator">The row delimiter</param>
        /// <returns>The column names separated by the given delimiter</returns>
        private static string SanitizeContent(string contentToSanitize, string columnSeparator, string rowSeparator)
        {
            // "\r\n" is replaced first so it collapses to one space instead of two.
            return contentToSanitize.Replace("\r\n", " ").Replace(columnSeparator, " ").Replace(rowSeparator, " ");
        }

        /// <summary>
        /// Removes the last instance of columnSeparator of the given text.
        /// </summary>
        /// <param name="text">The string to remove from.</param>
        /// <param name="columnSeparator">The separator to remove.</param>
        /// <returns>The given string without the last instance of columnSeparator.</returns>
        private static string RemoveLastColumnSeparator(this string text, string columnSeparator)
        {
            // An empty separator makes EndsWith true and LastIndexOf return the length, so the
            // text is unchanged.
            if (text.EndsWith(columnSeparator))
            {
                text = text.Substring(
                    0,
                    text.LastIndexOf(columnSeparator, StringComparison.Ordinal));
            }

            return text;
        }

        /// <summary>
        /// Gets the hash code for a data table.
        /// </summary>
        /// <param name="table">The table.</param>
        /// <returns>The hash code.</returns>
        /// <exception cref="System.ArgumentException">throw new ArgumentException("table");</exception>
        public static int DataTableGetHashCode(DataTable table)
        {
            if (table == null)
            {
                throw new ArgumentException("table");
            }

            // XOR makes the hash independent of cell order, and two identical cells cancel each
            // other out.
            int hashCode = table.TableName.GetHashCode();
            for (int column = 0; column < table.Columns.Count; column++)
            {
                for (int row = 0; row < table.Rows.Count; row++)
                {
                    hashCode = hashCode ^ table.Rows[row][column].GetHashCode();
                }
            }

            return hashCode;
        }

        /// <summary>
        /// rounds a number to significant digits (instead of decimal digits)
        /// </summary>
        /// <remarks>source: https://stackoverflow.com/questions/374316/round-a-double-to-x-significant-figures </remarks>
        /// <param name="value">The number to round</param>
        /// <param name="digits">how many digits to use total </param>
        /// <returns>The rounded number</returns>
        public static double RoundToSignificantDigits(double value, int digits)
        {
            if (value.Equals(0))
            {
                return 0;
            }

            // scale is the power of ten just above the value; for 1234.5 it is 10000, so 0.12345
            // rounded to 4 digits gives 1235.
            double scale = Math.Pow(10, Math.Floor(Math.Log10(Math.Abs(value))) + 1);
            // digits is passed to Math.Round, which throws outside 0 to 15.
            return scale * Math.Round(value / scale, digits);
        }

        /// <summary>
        /// Gets the name of the property defined in the expression.
        /// </summary>
        /// <typeparam name="T">The property type</typeparam>
        /// <param name="expression">The expression representing the property</param>
        /// <returns>The property name to use.</returns>
        public static string GetPropertyName<T>(Expression<Func<T>> expression)
        {
            // Only a direct member access such as () => this.Name works; any other body throws an
            // InvalidCastException.
            var memberExpression = ((MemberExpression)expression.Body).Member;
            return memberExpression.Name;
        }

        /// <summary>
        /// Rounds the value to the defined number of decimal digits by cutting them.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="numberOfDecimals">The number of decimal digits.</param>
        /// <returns>The rounded value.</returns>
        public static double RoundDown(double value, int numberOfDecimals)
        {
            double scale = Math.Pow(10, numberOfDecimals);
            double scaledValue = value * scale;
            // Floor moves negatives away from zero: RoundDown(-1.25, 1) is -1.3.
            double scaledAndTruncated = Math.Floor(scaledValue);
            // Binary scaling can land just below an integer; 1.15 * 100 may floor to 114, so the
            // next integer is kept when it does not exceed the value.
            if ((scaledAndTruncated + 1) / scale <= value)
            {
                scaledAndTruncated++;
            }

            double resultAgain = scaledAndTruncated / scale;
            return resultAgain;
        }

        /// <summary>
        /// Rounds the value to the defined number of decimal digits to the superior.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="numberOfDecimals">The number of decimal digits.</param>
        /// <returns>The rounded value.</returns>
        public static double RoundUp(double value, int numberOfDecimals)
        {
            double scale = Math.Pow(10, numberOfDecimals);
            double scaledValue = value * scale;
            // Ceiling moves negatives toward zero: RoundUp(-1.25, 1) is -1.2.
            double scaledAndTruncated = Math.Ceiling(scaledValue);
            if ((scaledAndTruncated - 1) / scale >= value)
            {
                scaledAndTruncated--;
            }

            double resultAgain = scaledAndTruncated / scale;
            return resultAgain;
        }

        /// <summary>
        /// Formats the text to scientist notation based on the given display rule.
        /// </summary>
        /// <param name="displayRule">The display rule to use.</param>
        /// <param name="value">The value to format.</param>
        /// <returns>A string representing the scientist notation.</returns>
        public static string FormatTextToScientistNotation(ScientificDisplayRules displayRule, double value)
        {
            var result = string.Empty;

            // NaN and both infinities give an empty string before any rule runs.
            if (double.IsNaN(value))
            {
                return string.Empty;
            }

            if (double.IsNegativeInfinity(value))
            {
                return string.Empty;
            }

            if (double.IsPositiveInfinity(value))
            {
                return string.Empty;
            }

            switch (displayRule)
            {
                case ScientificDisplayRules.General:
                    result = FormatWithGeneralRule(value);
                    break;
                case ScientificDisplayRules.Monetary:
                    result = FormatWithMonetaryRule(value);
                    break;
                case ScientificDisplayRules.Temperature:
                    result = FormatWithTemperatureRule(value);
                    break;
            }

            // Zero is formatted after the rule switch, so "0" wins over whatever the rule
            // produced, since the exponential branch would take a zero value.
            if (value.Equals(0))
            {
                result = value.ToString(CultureInfo.InvariantCulture);
            }

            return result;
        }

        /// <summary>
        /// Formats the value using the general rule.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The formatted value</returns>
        private static string FormatWithGeneralRule(double value)
        {
            var exponentialNumber = new ExponentialNumber(value);

            // Every magnitude falls in exactly one band: 1234567 becomes exponential, 12345.6
            // gives "12346", 1234.56 gives "1234.6", 0.0005 becomes exponential.
            const double BIG_THRESHOLD = 1000 * 1000;
            const double MEDIUM_THRESHOLD = 10000d;
            const double MINOR_THRESHOLD = 1000d;
            const double TINY_THRESHOLD = 100d;
            const double TOO_TINY_THRESHOLD = 0.0010d;

            double absolute = Math.Abs(value);

            // BIG
            if (absolute >= BIG_THRESHOLD)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                return exponentialNumber.ToString();
            }

            // MEDIUM
            if (absolute < BIG_THRESHOLD && absolute >= MEDIUM_THRESHOLD)
            {
                return Math.Round(value, 0).ToString(CultureInfo.InvariantCulture);
            }

            // MINOR
            if (absolute < MEDIUM_THRESHOLD && absolute >= MINOR_THRESHOLD)
            {
                return Math.Round(value, 1).ToString(CultureInfo.InvariantCulture);
            }

            // SMALL
            if (absolute < MINOR_THRESHOLD && absolute >= TINY_THRESHOLD)
            {
                return Math.Round(value, 2).ToString(CultureInfo.InvariantCulture);
            }

            // quite small
            if (absolute < TINY_THRESHOLD && absolute >= 10d)
            {
                return Math.Round(value, 3).ToString(CultureInfo.InvariantCulture);
            }

            // TINY
            if (absolute < 10d && absolute >= 1d)
            {
                return Math.Round(value, 4).ToString(CultureInfo.InvariantCulture);
            }

            // quite tiny
            if (absolute < 1d && absolute >= 0.001)
            {
                return Math.Round(value, 5).ToString(CultureInfo.InvariantCulture);
            }

            // TOO TINY
            if (absolute < TOO_TINY_THRESHOLD)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                return exponentialNumber.ToString();
            }

            // unreachable code
            return string.Empty;
        }

        /// <summary>
        /// Formats the value using the monetary rule.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The formatted value</returns>
        private static string FormatWithMonetaryRule(double value)
        {
            var exponentialNumber = new ExponentialNumber(value);

            // Money stays in plain digits up to a billion; 1234.5 gives "1234.50", a fixed two
            // decimals.
            const double BIG_THRESHOLD = 1000 * 1000 * 1000;
            const double MEDIUM_THRESHOLD = 10000d;
            const double MINOR_THRESHOLD = 1d;
            const double TOO_TINY_THRESHOLD = 0.001d;

            double absolute = Math.Abs(value);

            // BIG
            if (absolute >= BIG_THRESHOLD)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                return exponentialNumber.ToString();
            }

            // MEDIUM
            if (absolute < BIG_THRESHOLD && absolute >= MEDIUM_THRESHOLD)
            {
                return Math.Round(value, 0).ToString(CultureInfo.InvariantCulture);
            }

            // MINOR
            if (absolute < MEDIUM_THRESHOLD && absolute >= MINOR_THRESHOLD)
            {
                // The "0.00" format keeps trailing zeros, unlike the other bands, which drop them.
                return Math.Round(value, 2).ToString("0.00", CultureInfo.InvariantCulture);
            }

            // SMALL
            if (absolute < MINOR_THRESHOLD && absolute >= TOO_TINY_THRESHOLD)
            {
                return Math.Round(value, 5).ToString(CultureInfo.InvariantCulture);
            }

            // TOO TINY
            if (absolute < TOO_TINY_THRESHOLD)
            {
                exponentialNumber.Multiplicator = RoundToSignificantDigits(exponentialNumber.Multiplicator, 4);
                return exponentialNumber.ToString();
            }

            // unreachable code
            return string.Empty;
        }

        /// <summary>
        /// Formats the value using the temperature rule.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The formatted value</returns>
        private static string FormatWithTemperatureRule(double value)
        {
            // The "0.0" format always shows one decimal: 20 gives "20.0", and there is no
            // exponential form.
            return Math.Round(value, 1).ToString("0.0", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Just a mathematical function to get the value of the n-th significant decimal after the decimal point
        /// Since it is comparing the doubles after rounding we pass it would only be accurate if compared
        /// with a number that has the same amount of significant decimals before the decimal point
        /// it misses a decimal in precision every 10 numbers before the decimal point
        /// i.e 0.12345 and 12.34567 will both return False
        /// </summary>
        /// <param name="value1">The first value to compare</param>
        /// <param name="value2">The second value to compare</param>
        /// <param name="numberOfImportantDecimals">Compares the numbers after rounding them using the given decimal value</param>
        /// <returns>if the truncated value1 and value2 after rounding are near each other</returns>
        public static bool AlmostEquals(this double value1, double value2, uint numberOfImportantDecimals = 10)
        {
            // The difference is rounded two places finer than the tolerance; with 2 decimals,
            // 1.234 and 1.239 differ by 0.005, below 0.01, so they are equal.
            return Math.Round(Math.Abs(value1 - value2), (int)numberOfImportantDecimals + 2) < (1 / Math.Pow(10, numberOfImportantDecimals));
        }
    }
}
