/*
 * Fixed bed, hybrid and circulating fluidized bed gasifiers, each an empty view model deriving
 * from CustomViewModelBase.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.Thermochemical.Gasification
{
    public class FixedBedGasifierViewModel : CustomViewModelBase
    {
    }

    public class HybridGasifierViewModel : CustomViewModelBase
    {
    }

    public class CirculatingFluidizedBedGasifierViewModel : CustomViewModelBase
    {
    }
}
