/*
 * Deletes log files one at a time until the total byte size of a folder, subfolders included, is
 * at most a configured maximum. A missing folder measures zero.
 */
using NLog.Targets;

namespace GalviNor.Common.Logger.LoggerFileCleaner;

public class FolderSizeCleaner : BaseLoggerCleaner, IFolderSizeCleaner, IBaseLoggerCleaner
{
   
    protected long MaxSize { get; }

    public FolderSizeCleaner(long maxSize)
    {
        MaxSize = maxSize;
    }

    protected override void Clean(string path, FileTarget fileTarget)
    {
        if (string.IsNullOrWhiteSpace(path))
        {
            throw new ArgumentNullException(nameof(path));
        }
        if (null==fileTarget)
        {
            throw new ArgumentNullException(nameof(fileTarget));
        }
        // Size is measured again after each deletion; with MaxSize 1000 and files of 600 and 500
        // bytes, one deletion is enough whichever file goes.
        while (DirectorySize(path) > MaxSize)
        {
            DeleteFile(fileTarget);
        }
    }

    private long DirectorySize(string path)
    {
        if (string.IsNullOrWhiteSpace(path))
        {
            throw new ArgumentNullException(nameof(path));
        }
        if (!Directory.Exists(path))
        {
            return 0;
        }
        DirectoryInfo dir = new(path);
        long dirSize = DirSize(dir);
        return dirSize;
    }

    /// <summary>
    /// Recursion sums file lengths in this folder and in every nested folder; only FileInfo.Length
    /// counts, not space taken by the folders themselves.
    /// </summary>
    private long DirSize(DirectoryInfo dir)
    {
        if (null == dir)
        {
            throw new ArgumentNullException(nameof(dir));
        }
        long size = 0;
        foreach (FileInfo fi in dir.GetFiles())
        {
            size += fi.Length;
        }
        foreach (DirectoryInfo di in dir.GetDirectories())
        {
            size += DirSize(di);
        }
        return size;
    }
}
