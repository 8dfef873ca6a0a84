using GalviNor.IBioref.ClientModel.Utilities.Services;

namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    public interface IUIUtilityFactory
    {
        IDialogService CreateDialogService();
    }
}
