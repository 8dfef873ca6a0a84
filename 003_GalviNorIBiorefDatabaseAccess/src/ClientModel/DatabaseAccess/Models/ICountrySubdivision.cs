/*
 * A country subdivision with optional coordinates, a zoom, its country and its type. Its border
 * points, multipliers, wages, regions and single statistic record each point back to it through a
 * CountrySubdivision property.
 */
using System.Collections.Generic;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICountrySubdivision : IModel
    {
        double? Latitude { get; }
        double? Longitude { get; }
        int Zoom { get; }
        ICountry Country { get; }
        ICountrySubdivisionType CountrySubdivisionType { get; }
        IEnumerable<ICountrySubdivisionBorderCoordinates> BorderCoordinates { get; }
        IEnumerable<IMultiplier> Multipliers { get; }
        ICountrySubdivisionStatistic Statistic { get; }
        IEnumerable<IWage> Wages { get; }
        IEnumerable<IRegion> Regions { get; }
    }
}
