using System.Linq;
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
        /// Path the current document was last opened from or saved to; null before any.
        /// </summary>
        public string CurrentPath { get; private set; }

        private static string ProgramVersion => typeof(MenuViewModel).Assembly.GetName().Version.ToString();

        /// <summary>
        /// Reads a saved .brf file, brings it up to the program's version through the program's
        /// change list, and makes it the main window's current document.
        /// </summary>
        public void OpenPath(string path)
        {
            using (var changes = typeof(MenuViewModel).Assembly.GetManifestResourceStream(FileCompatibilityService.ChangesResourceName))
            {
                _MainWindowViewModel.CurrentDocument = new FileCompatibilityService().Convert(path, changes, ProgramVersion);
            }

            CurrentPath = path;
        }

        /// <summary>
        /// Writes the current document to the path. Its first Version element, the one the change
        /// list is read against, takes the program's version that opening brought it up to, so
        /// reopening the file replays no change a second time.
        /// </summary>
        public void SavePath(string path)
        {
            var document = _MainWindowViewModel.CurrentDocument;
            var version = document.Descendants("Version").FirstOrDefault();
            if (version != null)
            {
                version.Value = ProgramVersion;
            }

            document.Save(path);
            CurrentPath = path;
        }
    }
}
