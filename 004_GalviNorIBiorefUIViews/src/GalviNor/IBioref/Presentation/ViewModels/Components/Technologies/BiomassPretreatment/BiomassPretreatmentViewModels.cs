/*
 * Liquid hot water extraction, organosolv and dilute acid hydrolysis pretreatments, each an empty
 * view model with no members.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Technologies.BiomassPretreatment
{
    public class LiquidHotWaterExtractionViewModel : CustomViewModelBase
    {
    }

    public class OrganosolvViewModel : CustomViewModelBase
    {
    }

    public class DiluteAcidHydrolysisViewModel : CustomViewModelBase
    {
    }
}
