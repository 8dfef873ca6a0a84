/*
 * Severity levels that callers pass; FileLogger maps each one to an NLog level.
 */
namespace GalviNor.Common.Logger;

public enum LogSeverity
{
    Info,
    Debug,
    Warning,
    Error,
    Fatal
}
