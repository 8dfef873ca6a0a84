/*
 * Declares restoring; RestoreService reopens a leftover backup copy when one exists.
 */
namespace GalviNor.IBioref.ClientModel.DataAccess
{
    public interface IRestoreService
    {
        void Restore();
    }
}
