/*
 * Wastewater treatment by activated sludge, hybrid treatment or aerated lagoon, each an empty view
 * model with no members of its own.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.UtilitySystems.WastewaterTreatmentPlant
{
    public class AerobicTreatmentActivatedSludgeViewModel : CustomViewModelBase
    {
    }

    public class HybridTreatmentViewModel : CustomViewModelBase
    {
    }

    public class AerobicTreatmentAeratedLagoonViewModel : CustomViewModelBase
    {
    }
}
