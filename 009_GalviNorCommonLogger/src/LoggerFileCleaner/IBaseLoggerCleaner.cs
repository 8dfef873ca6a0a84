namespace GalviNor.Common.Logger.LoggerFileCleaner;

/// <summary>
/// Marks a log-folder cleaner. It has no members: the cleaners' Clean is protected.
/// </summary>
public interface IBaseLoggerCleaner
{
}
