namespace GalviNor.Common.Logger.LoggerFileCleaner;

/// <summary>
/// Marks a cleaner that trims a log folder by file count.
/// </summary>
public interface IFolderFileCountCleaner : IBaseLoggerCleaner
{
}
