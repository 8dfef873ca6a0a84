/*
 * Thermal and catalytic fast pyrolysis, each an empty view model with no members.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.Thermochemical.Pyrolysis
{
    public class ThermalFastPyrolysisViewModel : CustomViewModelBase
    {
    }

    public class CatalyticFastPyrolysisViewModel : CustomViewModelBase
    {
    }
}
