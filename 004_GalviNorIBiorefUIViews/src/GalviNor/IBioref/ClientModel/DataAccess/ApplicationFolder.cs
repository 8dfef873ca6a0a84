using System;
using System.IO;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// The program's own folder in the user's local application data, holding its backup copy and
    /// its log folder.
    /// </summary>
    public static class ApplicationFolder
    {
        public const string Name = "IBioref";

        public static string FullPath =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Name);

        /// <summary>
        /// The copy of the current document kept while the program runs.
        /// </summary>
        public static string BackupFilePath => Path.Combine(FullPath, "Backup.brf");
    }
}
