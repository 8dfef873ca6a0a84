/*
 * Writes log messages through an NLog logger to a file target that each subclass supplies.
 * Configure builds the setup in a fixed order: subclass properties, a fresh global LogManager
 * configuration, a Debug-to-Fatal rule for FileTarget, reconfiguring loggers already created,
 * invariant culture, fetching the logger by name, and finally Clean. The text Log overloads prefix
 * the caller's file name, member and line, then format either a resource string or the literal
 * message with the arguments. In this class _Logger is assigned only by Configure, so Log called
 * before it fails on a null logger.
 */
using System.Globalization;
using System.Resources;
using System.Runtime.CompilerServices;
using NLog;
using NLog.Config;
using NLog.Targets;
using LogManager = NLog.LogManager;

namespace GalviNor.Common.Logger;

public abstract class FileLogger : IFileLogger
{
    protected NLog.Logger _Logger;
    protected CultureInfo _Culture;

    protected abstract FileTarget FileTarget { get; }
    protected abstract string AppDataFolderName { get; }
   
    public abstract void Clean();

    public virtual void Log(LogSeverity severity, ResourceManager resourceManager, string resourceName, [CallerFilePath] string filePath = null, [CallerLineNumber] int lineNumber = -1, [CallerMemberName] string memberName = null, params object[] param)
    {
        string fileName = GetFileName(filePath);
        _Logger.Log(MapSeverity(severity), GetMessage(resourceManager, resourceName, fileName, memberName, lineNumber, param));
    }

    public virtual void Log(LogSeverity severity, string message, [CallerFilePath] string filePath = null, [CallerLineNumber] int lineNumber = -1, [CallerMemberName] string memberName = null, params object[] param)
    {
        // Passing a null resource manager makes GetMessage use the message itself as the format
        // string.
        Log(severity, null, message, filePath, lineNumber, memberName, param);
    }

    public virtual void Log(LogSeverity severity, Exception exception)
    {
        _Logger.Log(MapSeverity(severity), exception);
    }

    protected string GetFileName(string filePath)
    {
        if (string.IsNullOrWhiteSpace(filePath))
        {
            return string.Empty;
        }
        // LastIndexOf gives -1 when there is no separator, so the whole path is kept; otherwise
        // "/src/Foo.cs" becomes "Foo.cs" where the separator is '/'.
        return filePath.Substring(filePath.LastIndexOf(Path.DirectorySeparatorChar) + 1);
    }

    protected virtual string GetMessage(ResourceManager resourceManager, string resourceName, string fileName = null, string memberName = null, int lineNumber = -1, params object[] param)
    {
        // Gives a prefix like "Foo.cs#Run:L42" followed by a line break and a tab.
        var logMessage = $"{fileName}#{memberName}:L{lineNumber}\r\n\t";
        // Falls back to the name itself when no manager is given or the resource is missing.
        var message = resourceManager?.GetString(resourceName, _Culture) ?? resourceName;
        // Braces in the text act as placeholders, so an index past the argument count throws
        // FormatException.
        return $"{logMessage}{string.Format(message, param)}";
    }

    protected virtual void ConfigureLogManagerProperties()
    {
    }

    protected virtual void ConfigureLoggingConfiguration()
    {
        LogManager.Configuration.AddRule(LogLevel.Debug, LogLevel.Fatal, FileTarget);
    }

    protected virtual void CreateLoggingConfiguration()
    {
        // Replaces any global configuration and drops the rules set before it.
        LogManager.Configuration = new LoggingConfiguration();
    }

    protected virtual void ConfigureCulture()
    {
        _Culture = CultureInfo.InvariantCulture;
    }

    protected virtual void Configure()
    {
        //Configuration creation is order dependant
        ConfigureLogManagerProperties();
        CreateLoggingConfiguration();
        ConfigureLoggingConfiguration();
        ReconfigureExistingLoggers();
        ConfigureCulture();
        SetLogger();
        Clean();
    }

    protected virtual void ReconfigureExistingLoggers()
    {
        LogManager.ReconfigExistingLoggers();
    }

    protected virtual string GetLoggerName()
    {
        return AppDataFolderName;
    }

    protected static LogLevel MapSeverity(LogSeverity severity)
    {
        switch (severity)
        {
            case LogSeverity.Debug:
                return LogLevel.Debug;
            case LogSeverity.Info:
                return LogLevel.Info;
            case LogSeverity.Warning:
                return LogLevel.Warn;
            case LogSeverity.Error:
                return LogLevel.Error;
            case LogSeverity.Fatal:
                return LogLevel.Fatal;
            default:
                throw new ArgumentOutOfRangeException(nameof(severity), severity, null);
        }
    }

    private void SetLogger()
    {
        _Logger = LogManager.GetLogger(GetLoggerName());
    }
}
