using GalviNor.IBioref.ClientModel.DataAccess;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// The main window's menu.
    /// </summary>
    public class MenuViewModel
    {
        private readonly MainWindowViewModel _MainWindowViewModel;

        public MenuViewModel(MainWindowViewModel mainWindowViewModel)
        {
            _MainWindowViewModel = mainWindowViewModel;
        }

        /// <summary>
        /// Reads a saved .brf file, brings it up to the program's version through the program's
        /// change list, and makes it the main window's current document.
        /// </summary>
        public void OpenPath(string path)
        {
            var programVersion = typeof(MenuViewModel).Assembly.GetName().Version.ToString();
            using (var changes = typeof(MenuViewModel).Assembly.GetManifestResourceStream(FileCompatibilityService.ChangesResourceName))
            {
                _MainWindowViewModel.CurrentDocument = new FileCompatibilityService().Convert(path, changes, programVersion);
            }
        }
    }
}
