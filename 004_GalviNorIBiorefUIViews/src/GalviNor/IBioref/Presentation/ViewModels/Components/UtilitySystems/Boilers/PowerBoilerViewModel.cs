/*
 * Power boiler view model; it implements IPowerBoiler, as NullComponentViewModel does where a site
 * has none.
 */
using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.UtilitySystems.Boilers;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.UtilitySystems.Boilers
{
    public class PowerBoilerViewModel : CustomViewModelBase, IPowerBoiler
    {
    }
}
