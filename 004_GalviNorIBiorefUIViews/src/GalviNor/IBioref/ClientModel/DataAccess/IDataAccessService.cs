using GalviNor.IBioref.ClientModel.DatabaseAccess;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// The program's access to its database.
    /// </summary>
    public interface IDataAccessService
    {
        /// <summary>
        /// Gives the repositories over the database that the DatabaseFullPath setting names.
        /// </summary>
        IDatabaseRepositoryFactory RepositoryFactory { get; }
    }
}
