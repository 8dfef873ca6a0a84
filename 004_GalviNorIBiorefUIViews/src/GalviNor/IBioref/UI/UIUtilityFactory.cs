/*
 * Hands out a new DialogService on each call, behind the IUIUtilityFactory interface.
 */
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.UI
{
    public class UIUtilityFactory : IUIUtilityFactory
    {
        public IDialogService CreateDialogService()
        {
            return new DialogService();
        }
    }
}
