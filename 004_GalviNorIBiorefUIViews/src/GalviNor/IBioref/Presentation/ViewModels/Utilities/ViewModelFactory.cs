namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    /// <summary>
    /// Each call returns a new view model.
    /// </summary>
    public class ViewModelFactory : IViewModelFactory
    {
        public IToolboxMenuViewModel CreateTypeMenuViewModel()
        {
            return new TypeMenuViewModel();
        }
    }
}
