using System;
using System.ComponentModel;
using System.IO;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// Keeps a copy of the main window's current document in the application folder, written at
    /// start and again each time another document becomes current. The main window ends the
    /// process with Environment.Exit when it closes, so the application's OnExit does not run
    /// then; the process exit counts as the normal exit instead. The crash handlers stop the
    /// backup first, so a crash keeps the copy.
    /// </summary>
    public class BackupService : IBackupService
    {
        private readonly MainWindowViewModel _MainWindowViewModel;

        public BackupService(MainWindowViewModel mainWindowViewModel)
        {
            _MainWindowViewModel = mainWindowViewModel;
        }

        public void Start()
        {
            _MainWindowViewModel.PropertyChanged += HandleMainWindowPropertyChanged;
            AppDomain.CurrentDomain.ProcessExit += HandleProcessExit;
            SaveBackup();
        }

        public void Stop(bool isNormalExit)
        {
            _MainWindowViewModel.PropertyChanged -= HandleMainWindowPropertyChanged;
            AppDomain.CurrentDomain.ProcessExit -= HandleProcessExit;

            // After a crash the copy stays, so the next start can restore it. Before any document
            // the application folder may not exist, and File.Delete throws for a missing folder.
            if (isNormalExit && File.Exists(ApplicationFolder.BackupFilePath))
            {
                File.Delete(ApplicationFolder.BackupFilePath);
            }
        }

        private void HandleProcessExit(object sender, EventArgs e)
        {
            Stop(true);
        }

        private void HandleMainWindowPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == nameof(MainWindowViewModel.CurrentDocument))
            {
                SaveBackup();
            }
        }

        /// <summary>
        /// With no current document there is nothing to keep, and an earlier copy is left as is.
        /// </summary>
        private void SaveBackup()
        {
            var document = _MainWindowViewModel.CurrentDocument;
            if (document == null)
            {
                return;
            }

            Directory.CreateDirectory(ApplicationFolder.FullPath);
            document.Save(ApplicationFolder.BackupFilePath);
        }
    }
}
