/*
 * Deletes files from a log folder until fewer than a configured maximum remain. Only the folder's
 * top-level files are counted, and a missing folder counts as zero.
 */
using NLog.Targets;

namespace GalviNor.Common.Logger.LoggerFileCleaner;

public class FolderFileCountCleaner : BaseLoggerCleaner, IFolderFileCountCleaner, IBaseLoggerCleaner
{
    private int MaxFileCount { get; }

    public FolderFileCountCleaner(int maxFileCount)
    {
        MaxFileCount = maxFileCount;
    }

    protected override void Clean(string path, FileTarget fileTarget)
    {
        if (string.IsNullOrWhiteSpace(path))
        {
            throw new ArgumentNullException(nameof(path));
        }
        if (null == fileTarget)
        {
            throw new ArgumentNullException(nameof(fileTarget));
        }
        // The count is kept at MaxFileCount - 1 or below, which leaves room for one new file; with
        // a maximum of 5 and 6 files, two deletions leave 4.
        while (DirectoryFileCount(path) > MaxFileCount - 1)
        {
            DeleteFile(fileTarget);
        }
    }

    private int DirectoryFileCount(string path)
    {
        if (Directory.Exists(path))
        {
            DirectoryInfo directoryInfo = new(path);
            return directoryInfo.GetFiles().Length;
        }
        return 0;
    }
}
