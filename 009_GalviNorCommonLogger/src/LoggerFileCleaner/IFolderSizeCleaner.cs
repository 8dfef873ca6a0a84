namespace GalviNor.Common.Logger.LoggerFileCleaner;

/// <summary>
/// Marks a cleaner that trims a log folder by total size.
/// </summary>
public interface IFolderSizeCleaner : IBaseLoggerCleaner
{
}
