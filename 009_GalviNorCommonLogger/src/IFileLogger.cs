/*
 * Logging contract. Two overloads take text, either a resource name or a literal message, with the
 * caller's location filled in by the compiler and format arguments; the third logs an exception.
 */
using System.Resources;
using System.Runtime.CompilerServices;

namespace GalviNor.Common.Logger;

public interface IFileLogger
{
    void Log(LogSeverity severity, ResourceManager resourceManager, string resourceName, [CallerFilePath] string filePath = null, [CallerLineNumber] int lineNumber = -1, [CallerMemberName] string memberName = null, params object[] param);
    void Log(LogSeverity severity, string message, [CallerFilePath] string filePath = null, [CallerLineNumber] int lineNumber = -1, [CallerMemberName] string memberName = null, params object[] param);
    void Log(LogSeverity severity, Exception exception);
}
