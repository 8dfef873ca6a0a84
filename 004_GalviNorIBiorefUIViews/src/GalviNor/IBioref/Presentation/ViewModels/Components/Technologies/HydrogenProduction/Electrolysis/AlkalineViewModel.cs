/*
 * Alkaline electrolysis for hydrogen production, a view model with no members of its own.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.HydrogenProduction.Electrolysis
{
    public class AlkalineViewModel : CustomViewModelBase
    {
    }
}
