/*
 * Tests the two log-folder cleaners on a temporary folder holding three 10-byte .log files. Each
 * cleaner runs through a test subclass that exposes the protected Clean, inside a 10-second limit.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using GalviNor.Common.Logger.LoggerFileCleaner;
using NLog.Targets;
using Xunit;

namespace GalviNor.Common.Logger.Tests
{
    public class CleanerTests : IDisposable
    {
        // Clean is protected: a caller reaches it through its own subclass.
        private class SizeCleaner : FolderSizeCleaner
        {
            public SizeCleaner(long maxSize) : base(maxSize) { }
            public void Run(string path, FileTarget fileTarget) => Clean(path, fileTarget);
        }

        private class CountCleaner : FolderFileCountCleaner
        {
            public CountCleaner(int maxFileCount) : base(maxFileCount) { }
            public void Run(string path, FileTarget fileTarget) => Clean(path, fileTarget);
        }

        private readonly string _Folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        private readonly FileTarget _FileTarget;

        public CleanerTests()
        {
            Directory.CreateDirectory(_Folder);
            foreach (string name in new[] { "a.log", "b.log", "c.log" })
                File.WriteAllText(Path.Combine(_Folder, name), "0123456789");
            // The target's file name points into the same folder as the three files; the log file
            // itself is never created.
            _FileTarget = new FileTarget { FileName = Path.Combine(_Folder, "app.log") };
        }

        public void Dispose()
        {
            Directory.Delete(_Folder, true);
        }

        // Fails rather than hangs if the cleaning loop never ends.
        private static void RunWithin10Seconds(Action clean)
        {
            // Wait with a timeout returns false if the task has not finished, and a task that is
            // still running is left running.
            Assert.True(Task.Run(clean).Wait(TimeSpan.FromSeconds(10)), "cleaning did not finish");
        }

        [Fact]
        public void FolderSizeCleaner_TrimsTheLogFolderUnderItsSize()
        {
            // The files total 30 bytes against a limit of 25, so the test expects one file to be
            // removed, leaving 20 bytes.
            RunWithin10Seconds(() => new SizeCleaner(25).Run(_Folder, _FileTarget));

            Assert.Equal(2, Directory.GetFiles(_Folder).Length);
        }

        [Fact]
        public void FolderFileCountCleaner_LeavesRoomForTheNextFile()
        {
            // A limit of 2 with three files leaves one file: room is made below the limit for the
            // next file.
            RunWithin10Seconds(() => new CountCleaner(2).Run(_Folder, _FileTarget));

            Assert.Single(Directory.GetFiles(_Folder));
        }
    }
}
