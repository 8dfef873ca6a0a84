/*
 * Empty interface; SteamMethaneReforming is no DomainObjectType name, so its name maps to None.
 */
namespace GalviNor.IBioref.ClientModel.DomainObjects.Components.Technologies.HydrogenProduction.SteamMethaneReforming
{
    public interface ISteamMethaneReforming
    {
    }
}
