using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using IDialogService = GalviNor.IBioref.ClientModel.Utilities.Services.IDialogService;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks
{
    /// <summary>
    /// Gas feedstock source. A change of the feedstock type is confirmed by the user first.
    /// </summary>
    public class GasFeedstockViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
        private readonly IDialogService _DialogService;

        public GasFeedstockViewModel(IDialogService dialogService)
        {
            _DialogService = dialogService;
        }

        /// <summary>
        /// Asks the user, in a Yes/No message box, to confirm the change of gas feedstock. Only Yes
        /// confirms; No or closing the box declines.
        /// </summary>
        public bool IsChangeConfirmed()
        {
            var result = _DialogService.ShowMessageBox(
                ResourceManagerService.GetResourceString("GenericResource", "GasFeedstock_ChangeConfirmationMessage"),
                ResourceManagerService.GetResourceString("GenericResource", "GasFeedstock_ChangeConfirmationTitle"),
                MessageBoxButtons.YesNo,
                MessageBoxImage.Question);

            return result.ResponseType == MessageBoxResponseType.Yes;
        }
    }
}
