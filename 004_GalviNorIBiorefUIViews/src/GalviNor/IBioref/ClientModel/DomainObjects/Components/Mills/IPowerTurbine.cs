/*
 * Empty interface; GetCorrespondingDomainObjectType maps its type name to PowerTurbine.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.Mills
{
    public interface IPowerTurbine
    {
    }
}
