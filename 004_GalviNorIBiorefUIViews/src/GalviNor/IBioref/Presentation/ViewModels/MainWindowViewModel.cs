using System;
using System.ComponentModel;
using System.Xml.Linq;
using GalviNor.Common;
using GalviNor.Common.Logger;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of the main window: the document it shows, its menu, its closing and the
    /// reporting of errors that nothing else caught.
    /// </summary>
    public class MainWindowViewModel : BindableBase
    {
        private readonly IUIUtilityFactory _UIUtilityFactory;
        private readonly IFileLogger _Logger;
        private XDocument _CurrentDocument;

        /// <summary>
        /// The dialog service is created from the factory when a message is shown, so building
        /// the view model builds no dialog.
        /// </summary>
        public MainWindowViewModel(IUIUtilityFactory uiUtilityFactory, IFileLogger logger)
        {
            _UIUtilityFactory = uiUtilityFactory;
            _Logger = logger;
            Menu = new MenuViewModel(this);
        }

        public MenuViewModel Menu { get; }

        /// <summary>
        /// The open .brf document, brought up to the program's version; null while none is open.
        /// </summary>
        public XDocument CurrentDocument
        {
            get { return _CurrentDocument; }
            set
            {
                var oldValue = _CurrentDocument;
                _CurrentDocument = value;
                RaisePropertyChanged(nameof(CurrentDocument), oldValue, value);
            }
        }

        /// <summary>
        /// Writes the error to the program's log, then shows it. An error from the dispatcher is
        /// logged as Error since the program carries on; from elsewhere as Fatal.
        /// </summary>
        public void ShowUnhandledException(Exception exception, string source, bool isDispatcher)
        {
            var severity = isDispatcher ? LogSeverity.Error : LogSeverity.Fatal;
            _Logger.Log(severity, "Unhandled exception from {0}", param: new object[] { source });
            if (exception != null)
            {
                _Logger.Log(severity, exception);
            }

            _UIUtilityFactory.CreateDialogService().ShowMessageBox(
                exception?.Message ?? source,
                ResourceManagerService.GetResourceString("GenericResource", "Error"),
                MessageBoxButtons.OK,
                MessageBoxImage.Error);
        }

        /// <summary>
        /// With a document open, the user confirms the close; any answer but Yes cancels it.
        /// </summary>
        public void CloseWindow(CancelEventArgs e)
        {
            if (CurrentDocument == null)
            {
                return;
            }

            var result = _UIUtilityFactory.CreateDialogService().ShowMessageBox(
                ResourceManagerService.GetResourceString("GenericResource", "MainWindow_CloseConfirmationMessage"),
                ResourceManagerService.GetResourceString("GenericResource", "MainWindow_CloseConfirmationTitle"),
                MessageBoxButtons.YesNo,
                MessageBoxImage.Question);

            e.Cancel = result.ResponseType != MessageBoxResponseType.Yes;
        }
    }
}
