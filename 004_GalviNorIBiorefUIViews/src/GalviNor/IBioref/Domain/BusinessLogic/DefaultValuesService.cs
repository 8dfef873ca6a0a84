using GalviNor.IBioref.ClientModel.DataAccess;

namespace GalviNor.IBioref.Domain.BusinessLogic
{
    /// <summary>
    /// Holds the data access that default values are read through. Initialize runs again after
    /// the database changes, so it always holds the latest one.
    /// </summary>
    public static class DefaultValuesService
    {
        public static IDataAccessService DataAccessService { get; private set; }

        public static void Initialize(IDataAccessService dataAccessService)
        {
            DataAccessService = dataAccessService;
        }
    }
}
