/*
 * A region inside a country subdivision, with its region subdivisions, one socio-economic and one
 * environmental statistic, and the links where it is the base region.
 */
using System.Collections.Generic;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IRegion : IModel
    {
        ICountrySubdivision CountrySubdivision { get; }
        IEnumerable<IRegionSubdivision> RegionSubdivisions { get; }
        IRegionSocioEconomicStatistic SocioEconomicStatistic { get; }
        IRegionEnvironmentalStatistic EnvironmentalStatistic { get; }
        IEnumerable<ISurroundingRegion> SurroundingRegions { get; }
    }
}
