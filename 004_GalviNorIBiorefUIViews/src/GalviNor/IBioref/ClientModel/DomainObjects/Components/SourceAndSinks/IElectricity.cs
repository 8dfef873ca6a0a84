/*
 * Empty interface; GetCorrespondingDomainObjectType maps its type name to Electricity.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.SourceAndSinks
{
    public interface IElectricity
    {
    }
}
