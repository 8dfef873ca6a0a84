/*
 * Anaerobic digestion utility system, an empty view model with no members.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.UtilitySystems.AnaerobicDigestion
{
    public class AnaerobicDigestionViewModel : CustomViewModelBase
    {
    }
}
