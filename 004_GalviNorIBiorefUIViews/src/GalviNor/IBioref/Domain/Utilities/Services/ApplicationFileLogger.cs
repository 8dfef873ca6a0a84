using System.IO;
using GalviNor.Common.Logger;
using GalviNor.Common.Logger.LoggerFileCleaner;
using GalviNor.IBioref.ClientModel.DataAccess;
using NLog.Targets;

namespace GalviNor.IBioref.Domain.Utilities.Services
{
    /// <summary>
    /// The program's log: one file a day in the Logs folder of the application folder. At start
    /// the oldest files are removed while the folder holds more than MaxLogFolderSize bytes.
    /// </summary>
    public class ApplicationFileLogger : FileLogger
    {
        private const long MaxLogFolderSize = 10 * 1024 * 1024;

        public ApplicationFileLogger()
        {
            FileTarget = new FileTarget(ApplicationFolder.Name)
            {
                FileName = Path.Combine(LogFolderPath, "${shortdate}.log"),
            };
            Configure();
        }

        public static string LogFolderPath => Path.Combine(ApplicationFolder.FullPath, "Logs");

        protected override FileTarget FileTarget { get; }

        protected override string AppDataFolderName => ApplicationFolder.Name;

        public override void Clean()
        {
            new LogFolderCleaner(MaxLogFolderSize).Clean(LogFolderPath, FileTarget);
        }

        /// <summary>
        /// The cleaners' Clean is protected; this gives the logger a way to call it.
        /// </summary>
        private class LogFolderCleaner : FolderSizeCleaner
        {
            public LogFolderCleaner(long maxSize) : base(maxSize)
            {
            }

            public new void Clean(string path, FileTarget fileTarget)
            {
                base.Clean(path, fileTarget);
            }
        }
    }
}
