/*
 * Empty interface; GetCorrespondingDomainObjectType maps its type name to PowerBoiler.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.UtilitySystems.Boilers
{
    public interface IPowerBoiler
    {
    }
}
