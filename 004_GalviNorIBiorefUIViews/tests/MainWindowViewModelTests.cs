using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Domain.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class MainWindowViewModelTests
    {
        private readonly FakeDialogService _DialogService = new FakeDialogService();

        [Fact]
        public void ShowUnhandledException_WritesTheErrorToTheLogAndShowsIt()
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            var message = "Failure " + Guid.NewGuid();

            viewModel.ShowUnhandledException(new InvalidOperationException(message), "Dispatcher.UnhandledException", true);

            Assert.Equal((message, ResourceManagerService.GetResourceString("GenericResource", "Error"), MessageBoxButtons.OK), _DialogService.Shown.Single());
            var logs = Directory.GetFiles(ApplicationFileLogger.LogFolderPath)
                .Select(path => { using (var reader = new StreamReader(new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))) return reader.ReadToEnd(); });
            Assert.Contains(logs, log => log.Contains(message) && log.Contains("Dispatcher.UnhandledException"));
        }

        [Fact]
        public void OpenPath_MakesTheSavedFileTheCurrentDocument()
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".brf");
            File.WriteAllText(path, "<Site><Version>1.0</Version><Name>Mill</Name></Site>");

            try
            {
                viewModel.Menu.OpenPath(path);
            }
            finally
            {
                File.Delete(path);
            }

            Assert.Equal("Mill", viewModel.CurrentDocument.Root.Element("Name").Value);
        }

        [Theory]
        [InlineData(false, false, false, 0)]
        [InlineData(true, true, false, 1)]
        [InlineData(true, false, true, 1)]
        public void CloseWindow_AsksOnlyWithADocumentOpen_AndCancelsUnlessYes(bool isDocumentOpen, bool answersYes, bool isCancelled, int questionCount)
        {
            var viewModel = new MainWindowViewModel(_DialogService, new ApplicationFileLogger());
            viewModel.CurrentDocument = isDocumentOpen ? new XDocument(new XElement("Site")) : null;
            _DialogService.Answer = answersYes ? MessageBoxResponseType.Yes : MessageBoxResponseType.No;
            var e = new CancelEventArgs();

            viewModel.CloseWindow(e);

            Assert.Equal(isCancelled, e.Cancel);
            Assert.Equal(questionCount, _DialogService.Shown.Count);
        }
    }
}
