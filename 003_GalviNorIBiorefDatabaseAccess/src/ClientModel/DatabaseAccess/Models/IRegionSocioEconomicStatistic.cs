/*
 * Socio-economic statistics of one region, which reaches them in turn.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IRegionSocioEconomicStatistic : IModel
    {
        IRegion Region { get; }
    }
}
