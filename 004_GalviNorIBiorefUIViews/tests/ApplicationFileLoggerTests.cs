/*
 * Checks that building a logger trims the shared log folder. Two 6 MB files written beforehand put
 * the folder at 12 MB or more, so a total of at most 10 MB afterwards shows the constructor
 * reduced it.
 */
using System;
using System.IO;
using System.Linq;
using GalviNor.IBioref.Domain.Utilities.Services;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class ApplicationFileLoggerTests
    {
        [Fact]
        public void NewLogger_TrimsTheLogFolderUnderTenMegabytes()
        {
            Directory.CreateDirectory(ApplicationFileLogger.LogFolderPath);
            var oldLogs = Enumerable.Range(0, 2).Select(i => Path.Combine(ApplicationFileLogger.LogFolderPath, Guid.NewGuid() + ".log")).ToList();
            oldLogs.ForEach(path => File.WriteAllBytes(path, new byte[6 * 1024 * 1024]));

            try
            {
                new ApplicationFileLogger();

                Assert.True(new DirectoryInfo(ApplicationFileLogger.LogFolderPath).GetFiles().Sum(file => file.Length) <= 10 * 1024 * 1024);
            }
            finally
            {
                // File.Delete does not throw for a path that is already gone, so files the logger
                // removed cause no error here.
                oldLogs.ForEach(File.Delete);
            }
        }
    }
}
