/*
 * Four lignin recovery technologies, each an empty view model that derives straight from
 * CustomViewModelBase and implements no interface.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.Lignin
{
    public class LignoBoostViewModel : CustomViewModelBase
    {
    }

    public class LignoForceViewModel : CustomViewModelBase
    {
    }

    public class SequentialLiquidLigninRecoveryPurificationViewModel : CustomViewModelBase
    {
    }

    public class ElectrochemicalLigninRecoveryViewModel : CustomViewModelBase
    {
    }
}
