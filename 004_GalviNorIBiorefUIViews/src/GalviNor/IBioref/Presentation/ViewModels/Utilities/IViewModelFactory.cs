using GalviNor.IBioref.Presentation.ViewModels.Site;

namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    public interface IViewModelFactory
    {
        IToolboxMenuViewModel CreateTypeMenuViewModel();

        LocationSelectionViewModel CreateLocationSelectionViewModel();

        FlowsheetSiteViewModel CreateFlowsheetSiteViewModel();
    }
}
