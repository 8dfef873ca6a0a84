using NLog;
using NLog.Targets;

namespace GalviNor.Common.Logger.LoggerFileCleaner;

/// <summary>
/// Base for folder cleaners; subclasses decide when to stop and call DeleteFile to remove one file
/// per pass.
/// </summary>
public abstract class BaseLoggerCleaner : IBaseLoggerCleaner
{
    protected abstract void Clean(string path, FileTarget fileTarget);

    protected void DeleteFile(FileTarget fileTarget)
    {
        if (null == fileTarget)
        {
            throw new ArgumentNullException(nameof(fileTarget));
        }
        {
            // The file name layout may contain date parts, so it is rendered against the current
            // time to get today's path.
            LogEventInfo logEvent = new() { TimeStamp = DateTime.Now };
            string path = fileTarget.FileName.Render(logEvent);
            // The first listed file in the log file's folder is the one removed; a failed delete
            // throws rather than leaving the caller's loop to spin.
            DirectoryInfo folder = new(Path.GetDirectoryName(path));
            FileInfo[] files = folder.GetFiles();
            File.Delete(files[0].FullName);
        }
    }
} 
