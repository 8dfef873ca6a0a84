namespace GalviNor.Common.Util
{
    using System;
    using System.IO;
    using System.Linq;

    /// <summary>
    /// Various methods related to I/O
    /// </summary>
    public class IO
    {
        /// <summary>
        /// Empties a directory (and optionally deletes it).
        /// </summary>
        /// <param name="path">The path to empty</param>
        /// <param name="deleteDirectory">Set to true if you want to delete the directory once it has been emptied</param>
        /// <param name="keepFiles">
        /// A list of file names (including their fill path) to keep after emptying the directory
        /// (will be ignored is the directory is deleted as wel)
        /// </param>
        public static void EmptyDirectory(string path, bool deleteDirectory = false, string[] keepFiles = null)
        {
            if (!Directory.Exists(path))
            {
                // A missing directory is treated as already empty rather than as an error.
                return;
            }

            if (keepFiles == null)
            {
                keepFiles = new string[0];
            }

            // delete all files in this directory
            string[] files = Directory.GetFiles(path);
            foreach (string file in files)
            {
                try
                {
                    // Keep entries are matched against the full path returned by GetFiles, so
                    // plain file names never match.
                    if (File.Exists(file) && !keepFiles.Contains(file))
                    {
                        File.Delete(file);
                    }
                }
                catch (Exception)
                {
                    // there might be files being shared amongst directories and being accessed by another program.
                    // simply ignore these exceptions
                }
            }

            // delete all directories in this directory
            string[] subDirs = Directory.GetDirectories(path);
            foreach (string subDir in subDirs)
            {
                if (Directory.Exists(subDir))
                {
                    // Subdirectories are deleted after being emptied unless something remains
                    // in them, whatever deleteDirectory says for the top level.
                    EmptyDirectory(subDir, false, keepFiles);
                    if (!Directory.EnumerateFileSystemEntries(subDir).Any())
                    {
                        Directory.Delete(subDir);
                    }
                }
            }

            // delete this direcory
            if (deleteDirectory)
            {
                // Throws if a kept or undeletable file is still inside, since Delete is
                // non-recursive here.
                Directory.Delete(path);
            }
        }
    }
}
