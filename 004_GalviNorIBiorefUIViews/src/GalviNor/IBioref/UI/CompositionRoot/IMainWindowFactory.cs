using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.UI.Views;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    /// <summary>
    /// Builds the main window and the services that start-up and exit use.
    /// </summary>
    public interface IMainWindowFactory
    {
        MainWindow CreateInstance();

        IBackupService CreateBackupService();

        IRestoreService CreateRestoreService();
    }
}
