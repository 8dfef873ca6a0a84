/*
 * Empty view models for the biomass, hydrogen, electricity, fuel, steam and water sources and
 * sinks. Each implements ISourceAndSinkViewModel, as GasFeedstockViewModel and SawmillViewModel
 * also do.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks
{
    public class BiomassViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }

    public class HydrogenViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }

    public class ElectricityViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }

    public class FuelViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }

    public class SteamViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }

    public class WaterViewModel : CustomViewModelBase, ISourceAndSinkViewModel
    {
    }
}
