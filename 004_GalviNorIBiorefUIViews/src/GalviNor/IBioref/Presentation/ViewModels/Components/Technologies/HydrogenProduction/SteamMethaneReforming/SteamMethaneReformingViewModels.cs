/*
 * Natural gas, biogas and syngas reforming for hydrogen, each an empty view model with no members
 * of its own.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.HydrogenProduction.SteamMethaneReforming
{
    public class NaturalGasReformingViewModel : CustomViewModelBase
    {
    }

    public class BiogasReformingViewModel : CustomViewModelBase
    {
    }

    public class SyngasReformingViewModel : CustomViewModelBase
    {
    }
}
