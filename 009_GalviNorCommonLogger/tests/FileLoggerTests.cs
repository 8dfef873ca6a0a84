/*
 * Tests FileLogger through a subclass that writes to an NLog file target in a fresh temporary
 * folder and counts Clean calls instead of cleaning. The messages are read back from the log file
 * and checked for level, caller file, member and line, resource lookup, formatting and exceptions.
 */
using System;
using System.Globalization;
using System.IO;
using System.Resources;
using NLog;
using NLog.Targets;
using Xunit;

namespace GalviNor.Common.Logger.Tests
{
    public class FileLoggerTests : IDisposable
    {
        // The subclass a caller hands in: a file target in the given folder, configured at once.
        private class TestFileLogger : FileLogger
        {
            public TestFileLogger(string logFile)
            {
                // The layout writes the level, a "|" and the message. The asserted text shows the
                // message starts with the caller as file#member:L, then a tab before the text.
                FileTarget = new FileTarget("file") { FileName = logFile, Layout = "${level}|${message}" };
                // Configure runs after FileTarget has been set.
                Configure();
            }

            protected override FileTarget FileTarget { get; }
            protected override string AppDataFolderName => "GalviNorTests";
            public int CleanCount { get; private set; }
            public override void Clean() => CleanCount++;
        }

        private class TestResources : ResourceManager
        {
            /// <summary>
            /// Only "Greeting" resolves, to a format string with one placeholder; any other name
            /// gives null.
            /// </summary>
            public override string GetString(string name, CultureInfo culture) => name == "Greeting" ? "Hello {0}" : null;
        }

        private readonly string _Folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        private readonly string _LogFile;
        private readonly TestFileLogger _Logger;

        public FileLoggerTests()
        {
            _LogFile = Path.Combine(_Folder, "app.log");
            _Logger = new TestFileLogger(_LogFile);
        }

        public void Dispose()
        {
            // Shutdown flushes and closes the NLog targets so the folder can be deleted.
            LogManager.Shutdown();
            if (Directory.Exists(_Folder))
                Directory.Delete(_Folder, true);
        }

        private string ReadLog()
        {
            // Flush writes out buffered messages before the file is read.
            LogManager.Flush();
            // NLog may still hold the file open, so it is opened with shared read, write and
            // delete access.
            using (var stream = new FileStream(_LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete))
            using (var reader = new StreamReader(stream))
                return reader.ReadToEnd();
        }

        [Fact]
        public void Log_WritesResourceAndPlainMessagesWithCallerInfo_AndExceptions()
        {
            IFileLogger logger = _Logger;

            // Logged through the interface; the Warning level appears as NLog's level name "Warn".
            logger.Log(LogSeverity.Warning, new TestResources(), "Greeting", param: new object[] { "Ann" });
            logger.Log(LogSeverity.Info, "Plain {0}", param: new object[] { 7 });
            logger.Log(LogSeverity.Error, new InvalidOperationException("boom"));

            string log = ReadLog();
            // Clean ran exactly once across the three messages.
            Assert.Equal(1, _Logger.CleanCount);
            Assert.Contains("Warn|FileLoggerTests.cs#Log_WritesResourceAndPlainMessagesWithCallerInfo_AndExceptions:L", log);
            Assert.Contains("\tHello Ann", log);
            Assert.Contains("Info|FileLoggerTests.cs#", log);
            Assert.Contains("\tPlain 7", log);
            Assert.Contains("Error|", log);
            Assert.Contains("boom", log);
        }

        [Fact]
        public void Log_ThroughTheClassType_KeepsCallerInfo()
        {
            // The same call through the class type must still name this test method as the caller.
            _Logger.Log(LogSeverity.Info, "Plain");

            Assert.Contains("FileLoggerTests.cs#Log_ThroughTheClassType_KeepsCallerInfo:L", ReadLog());
        }
    }
}
