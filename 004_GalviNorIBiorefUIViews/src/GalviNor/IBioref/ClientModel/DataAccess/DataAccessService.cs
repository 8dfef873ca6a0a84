using GalviNor.IBioref.ClientModel.DatabaseAccess;
using GalviNor.IBioref.DatabaseAccess;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// Each repository the factory creates opens the database that the setting names when it is
    /// created, so a database chosen later is read by the repositories created after the choice.
    /// </summary>
    public class DataAccessService : IDataAccessService
    {
        public IDatabaseRepositoryFactory RepositoryFactory { get; } = new DatabaseRepositoryFactory();
    }
}
