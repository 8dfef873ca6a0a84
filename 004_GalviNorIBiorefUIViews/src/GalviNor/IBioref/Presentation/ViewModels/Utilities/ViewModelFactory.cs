using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.Presentation.ViewModels.Site;

namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    /// <summary>
    /// Each call returns a new view model.
    /// </summary>
    public class ViewModelFactory : IViewModelFactory
    {
        private readonly IDataAccessService _DataAccessService;

        public ViewModelFactory(IDataAccessService dataAccessService)
        {
            _DataAccessService = dataAccessService;
        }

        public IToolboxMenuViewModel CreateTypeMenuViewModel()
        {
            return new TypeMenuViewModel();
        }

        public LocationSelectionViewModel CreateLocationSelectionViewModel()
        {
            return new LocationSelectionViewModel(_DataAccessService);
        }

        public FlowsheetSiteViewModel CreateFlowsheetSiteViewModel()
        {
            return new FlowsheetSiteViewModel();
        }
    }
}
