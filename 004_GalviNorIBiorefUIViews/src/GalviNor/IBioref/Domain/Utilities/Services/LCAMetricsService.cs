using GalviNor.IBioref.ClientModel.DataAccess;

namespace GalviNor.IBioref.Domain.Utilities.Services
{
    /// <summary>
    /// The one instance through which LCA metrics are read. InitializeInstance replaces it, so
    /// after a database change it reads through the new data access.
    /// </summary>
    public class LCAMetricsService
    {
        private LCAMetricsService(IDataAccessService dataAccessService)
        {
            DataAccessService = dataAccessService;
        }

        public static LCAMetricsService Instance { get; private set; }

        public IDataAccessService DataAccessService { get; }

        public static void InitializeInstance(IDataAccessService dataAccessService)
        {
            Instance = new LCAMetricsService(dataAccessService);
        }
    }
}
