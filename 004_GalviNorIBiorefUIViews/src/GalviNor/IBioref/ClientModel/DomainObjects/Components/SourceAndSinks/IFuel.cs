/*
 * Empty interface; GetCorrespondingDomainObjectType maps its type name to Fuel.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.SourceAndSinks
{
    public interface IFuel
    {
    }
}
