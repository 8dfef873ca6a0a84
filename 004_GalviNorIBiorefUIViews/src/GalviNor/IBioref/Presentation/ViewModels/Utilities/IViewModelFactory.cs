namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    public interface IViewModelFactory
    {
        IToolboxMenuViewModel CreateTypeMenuViewModel();
    }
}
