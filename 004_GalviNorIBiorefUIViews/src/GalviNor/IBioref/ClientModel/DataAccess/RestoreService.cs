using System.IO;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// Reopens the backup copy that an earlier run left behind when it did not end normally.
    /// </summary>
    public class RestoreService : IRestoreService
    {
        private readonly MainWindowViewModel _MainWindowViewModel;

        public RestoreService(MainWindowViewModel mainWindowViewModel)
        {
            _MainWindowViewModel = mainWindowViewModel;
        }

        public void Restore()
        {
            if (File.Exists(ApplicationFolder.BackupFilePath))
            {
                _MainWindowViewModel.Menu.OpenPath(ApplicationFolder.BackupFilePath);
            }
        }
    }
}
