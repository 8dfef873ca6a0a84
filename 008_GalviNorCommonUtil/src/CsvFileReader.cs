namespace GalviNor.Common.Util
{
    using System;
    using System.IO;

    /// <summary>
    /// A csv file reader.
    /// </summary>
    public class CsvFileReader : StreamReader
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CsvFileReader"/> class.
        /// </summary>
        /// <param name="filename">The csv filename.</param>
        public CsvFileReader(string filename)
            : base(filename)
        {
            if (string.IsNullOrEmpty(filename))
            {
                // The base constructor has already opened the file by this point, so these checks
                // only run after StreamReader accepted the path.
                throw new ArgumentNullException("filename");
            }
            else
            {
                string dir = Path.GetDirectoryName(filename);
                if (dir == null)
                {
                    throw new DirectoryNotFoundException("filename");
                }

                if (dir.Length > 0 && !Directory.Exists(dir))
                {
                    throw new DirectoryNotFoundException("filename");
                }

                if (!File.Exists(filename))
                {
                    throw new FileNotFoundException("filename");
                }
            }
        }

        /// <summary>
        /// Read a row in the file.
        /// </summary>
        /// <param name="row">The row.</param>
        /// <returns>Is this row was successfully read ?</returns>
        public bool ReadRow(CsvRow row)
        {
            // A null line at end of stream and an empty line both stop reading, so a blank line
            // ends the file for callers looping on this method.
            row.LineText = this.ReadLine();
            if (string.IsNullOrEmpty(row.LineText))
            {
                return false;
            }

            int nbCharacterProccessed = 0;
            int nbCurrentItem = 0;
            while (nbCharacterProccessed <= row.LineText.Length)
            {
                string currentItem = string.Empty;
                int startIndex = nbCharacterProccessed;
                // Fields are split on every comma with no quote handling; "a,b,c" yields three
                // items and a quoted comma still splits.
                while (nbCharacterProccessed < row.LineText.Length && row.LineText[nbCharacterProccessed] != ',')
                {
                    nbCharacterProccessed++;
                }

                currentItem = row.LineText.Substring(startIndex, nbCharacterProccessed - startIndex);

                // The row is reused between calls: existing slots are overwritten before new ones
                // are appended, to avoid reallocating per line.
                if (nbCurrentItem < row.Count)
                {
                    row[nbCurrentItem] = currentItem;
                }
                else
                {
                    row.Add(currentItem);
                }

                nbCurrentItem++;

                // This second scan never advances, because the first loop already stopped on a
                // comma or the end of the line.
                while (nbCharacterProccessed < row.LineText.Length && row.LineText[nbCharacterProccessed] != ',')
                {
                    nbCharacterProccessed++;
                }

                // Steps over the comma, or past the end of the line to end the loop; after a trailing
                // comma one more pass adds an empty last field, so "a,b," gives three items.
                nbCharacterProccessed++;
            }

            // Drops the leftover items from a longer previous row so Count matches this line.
            while (row.Count > nbCurrentItem)
            {
                row.RemoveAt(nbCurrentItem);
            }

            return row.Count > 0;
        }
    }
}
