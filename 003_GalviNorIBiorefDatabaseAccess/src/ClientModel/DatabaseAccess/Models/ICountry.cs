/*
 * A country with an optional latitude and longitude, a zoom level and its subdivisions.
 */
using System.Collections.Generic;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICountry : IModel
    {
        double? Latitude { get; }
        double? Longitude { get; }
        int Zoom { get; }
        IEnumerable<ICountrySubdivision> CountrySubdivisions { get; }
    }
}
