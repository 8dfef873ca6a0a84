/*
 * Empty interface; GetCorrespondingDomainObjectType maps its type name to Hydrogen.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.SourceAndSinks
{
    public interface IHydrogen
    {
    }
}
