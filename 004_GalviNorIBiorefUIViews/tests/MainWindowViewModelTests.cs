/*
 * Tests the main window view model, with FakeDialogService answering and recording every message
 * box. An unhandled error must reach both the log and a dialog. Documents open and save through
 * Menu, and saving writes the program's assembly version. A FileCompatibilityService upgrade must
 * apply only once. Closing must ask for confirmation only while a document is open. Test files get
 * fresh GUID names in the temp folder and are deleted in finally blocks.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Domain.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class MainWindowViewModelTests
    {
        /// <summary>
        /// xUnit creates a new test-class instance for each test, so every test gets its own
        /// recorder and Shown starts empty.
        /// </summary>
        private readonly FakeDialogService _DialogService = new FakeDialogService();

        [Fact]
        public void ShowUnhandledException_WritesTheErrorToTheLogAndShowsIt()
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            var message = "Failure " + Guid.NewGuid();

            // The exception message must become the dialog text, and the message must reach the
            // log together with the source label passed here.
            viewModel.ShowUnhandledException(new InvalidOperationException(message), "Dispatcher.UnhandledException", true);

            Assert.Equal((message, ResourceManagerService.GetResourceString("GenericResource", "Error"), MessageBoxButtons.OK), _DialogService.Shown.Single());
            // Each file is opened with FileShare.ReadWrite so it can be read while a logger still
            // holds it for writing. Any log file in the folder may contain the entry.
            var logs = Directory.GetFiles(ApplicationFileLogger.LogFolderPath)
                .Select(path => { using (var reader = new StreamReader(new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))) return reader.ReadToEnd(); });
            Assert.Contains(logs, log => log.Contains(message) && log.Contains("Dispatcher.UnhandledException"));
        }

        [Fact]
        public void OpenPath_MakesTheSavedFileTheCurrentDocument()
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            var path = WriteTemporaryFile("<Site><Version>1.0</Version><Name>Mill</Name></Site>");

            try
            {
                viewModel.Menu.OpenPath(path);
            }
            finally
            {
                // The file is deleted before the assertion, so the check proves that OpenPath kept
                // the document in memory.
                File.Delete(path);
            }

            Assert.Equal("Mill", viewModel.CurrentDocument.Root.Element("Name").Value);
        }

        [Fact]
        public void SaveAsThenOpen_GivesBackTheSameDocumentWithTheProgramsVersion()
        {
            var programVersion = typeof(MenuViewModel).Assembly.GetName().Version.ToString();
            var oldPath = WriteTemporaryFile("<Site><Version>0.1</Version><Name>Mill</Name></Site>");
            var savedPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".brf");
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            var reopened = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());

            try
            {
                // The file says 0.1. After the save and reopen, Version must equal the assembly
                // version, so saving rewrites it.
                viewModel.Menu.OpenPath(oldPath);
                viewModel.Menu.SavePath(savedPath);
                reopened.Menu.OpenPath(savedPath);
            }
            finally
            {
                File.Delete(oldPath);
                File.Delete(savedPath);
            }

            // DeepEquals against the reopened file means the in-memory document must carry the new
            // version too, not just the saved file.
            Assert.True(XNode.DeepEquals(viewModel.CurrentDocument, reopened.CurrentDocument));
            Assert.Equal(programVersion, reopened.CurrentDocument.Root.Element("Version").Value);
            Assert.Equal(savedPath, reopened.Menu.CurrentPath);
        }

        [Fact]
        public void AnUpgradedDocument_SavedAndReopened_IsNotChangedASecondTime()
        {
            var programVersion = typeof(MenuViewModel).Assembly.GetName().Version.ToString();
            // The same change list is applied on both passes. The test requires exactly one
            // Capacity element with value 10 afterwards, so the second Convert must skip a change
            // the saved document already holds.
            var changes = "0.5,,AddProperty,Site,Capacity,10,false";
            var oldPath = WriteTemporaryFile("<Site><Version>0.1</Version><Name>Mill</Name></Site>");
            var savedPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".brf");
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            XDocument reopened;

            try
            {
                // Convert reads the change list from a stream and upgrades to the program's own
                // version.
                viewModel.CurrentDocument = new FileCompatibilityService().Convert(oldPath, new MemoryStream(Encoding.UTF8.GetBytes(changes)), programVersion);
                viewModel.Menu.SavePath(savedPath);
                reopened = new FileCompatibilityService().Convert(savedPath, new MemoryStream(Encoding.UTF8.GetBytes(changes)), programVersion);
            }
            finally
            {
                File.Delete(oldPath);
                File.Delete(savedPath);
            }

            Assert.Equal("10", reopened.Root.Elements("Capacity").Single().Value);
        }

        private static string WriteTemporaryFile(string content)
        {
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".brf");
            File.WriteAllText(path, content);
            return path;
        }

        /// <summary>
        /// No document means no question and no cancel. A Yes answer lets the close go on, and a No
        /// answer cancels it.
        /// </summary>
        [Theory]
        [InlineData(false, false, false, 0)]
        [InlineData(true, true, false, 1)]
        [InlineData(true, false, true, 1)]
        public void CloseWindow_AsksOnlyWithADocumentOpen_AndCancelsUnlessYes(bool isDocumentOpen, bool answersYes, bool isCancelled, int questionCount)
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            viewModel.CurrentDocument = isDocumentOpen ? new XDocument(new XElement("Site")) : null;
            // Answer is set even in the first row, where the zero count proves that no question
            // was asked.
            _DialogService.Answer = answersYes ? MessageBoxResponseType.Yes : MessageBoxResponseType.No;
            var e = new CancelEventArgs();

            viewModel.CloseWindow(e);

            Assert.Equal(isCancelled, e.Cancel);
            Assert.Equal(questionCount, _DialogService.Shown.Count);
        }
    }
}
