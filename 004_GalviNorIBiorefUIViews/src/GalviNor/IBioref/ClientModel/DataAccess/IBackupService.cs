namespace GalviNor.IBioref.ClientModel.DataAccess
{
    public interface IBackupService
    {
        void Start();

        /// <param name="isNormalExit">True removes the backup copy; false (a crash) keeps it for the next start.</param>
        void Stop(bool isNormalExit);
    }
}
