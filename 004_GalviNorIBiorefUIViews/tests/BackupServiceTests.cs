/*
 * Tests the crash-recovery cycle through the shared backup file. BackupService keeps the open
 * document, RestoreService loads it into a fresh view model, and the argument to Stop decides
 * whether the file survives.
 */
using System.IO;
using System.Xml.Linq;
using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.Domain.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class BackupServiceTests
    {
        private static MainWindowViewModel CreateMainWindowViewModel() =>
            new MainWindowViewModel(new FakeDialogService(), new ApplicationFileLogger());

        [Fact]
        public void Backup_IsKeptAfterACrash_RestoredAtTheNextStart_AndRemovedAtANormalExit()
        {
            // Every test starts with no leftover backup, because all tests share this one path.
            File.Delete(ApplicationFolder.BackupFilePath);
            var crashed = CreateMainWindowViewModel();
            crashed.CurrentDocument = new XDocument(new XElement("Site", new XElement("Name", "First")));
            var backup = new BackupService(crashed);

            backup.Start();
            crashed.CurrentDocument = new XDocument(new XElement("Site", new XElement("Name", "Second")));
            // Stop(false) keeps the file, and the restore below must find Second, the document as
            // changed after Start, not the one present when Start ran.
            backup.Stop(false);

            var restarted = CreateMainWindowViewModel();
            new RestoreService(restarted).Restore();
            Assert.Equal("Second", restarted.CurrentDocument.Root.Element("Name").Value);

            var nextBackup = new BackupService(restarted);
            nextBackup.Start();
            // Stop(true) must remove the backup file.
            nextBackup.Stop(true);
            Assert.False(File.Exists(ApplicationFolder.BackupFilePath));
        }

        [Fact]
        public void Restore_WithoutABackup_OpensNothing()
        {
            File.Delete(ApplicationFolder.BackupFilePath);
            var viewModel = CreateMainWindowViewModel();

            new RestoreService(viewModel).Restore();

            // With no backup file, Restore must leave CurrentDocument null.
            Assert.Null(viewModel.CurrentDocument);
        }
    }
}
