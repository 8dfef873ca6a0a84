using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.UtilitySystems.Boilers;
using GalviNor.IBioref.Presentation.ViewModels.Components.Mills;

namespace GalviNor.IBioref.Presentation.ViewModels.Components
{
    /// <summary>
    /// Stands where a site has no such component; the templates show it as an empty value.
    /// </summary>
    public class NullComponentViewModel : CustomViewModelBase, ITurbineStageViewModel, IPowerBoiler
    {
    }
}
