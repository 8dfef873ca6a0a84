using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.Mills;
using GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Mills
{
    public class KraftMillViewModel : CustomViewModelBase
    {
    }

    public class TMPMillViewModel : CustomViewModelBase
    {
    }

    /// <summary>
    /// A sawmill also supplies feedstock, so it is a source as well as a mill.
    /// </summary>
    public class SawmillViewModel : CustomViewModelBase, ISourceAndSinkViewModel, ISawmill
    {
    }

    public class PowerTurbineViewModel : CustomViewModelBase
    {
    }
}
