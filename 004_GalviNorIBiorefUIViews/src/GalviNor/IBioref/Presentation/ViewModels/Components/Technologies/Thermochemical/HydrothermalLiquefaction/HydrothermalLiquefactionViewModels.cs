/*
 * Hydrothermal liquefaction to biocrude or drop-in fuel, each an empty view model.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.Thermochemical.HydrothermalLiquefaction
{
    public class BiocrudeViewModel : CustomViewModelBase
    {
    }

    public class DropInFuelViewModel : CustomViewModelBase
    {
    }
}
