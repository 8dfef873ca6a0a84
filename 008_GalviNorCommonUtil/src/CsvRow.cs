namespace GalviNor.Common.Util
{
    using System.Collections.Generic;

    /// <summary>
    /// A csv row
    /// </summary>
    public class CsvRow : List<string>
    {
        /// <summary>
        /// Gets or sets the line text.
        /// </summary>
        /// <value>
        /// The line text.
        /// </value>
        public string LineText { get; set; }
    }
}
