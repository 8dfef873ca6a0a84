/*
 * One border point of a subdivision; Order groups the points, and either coordinate may be null.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICountrySubdivisionBorderCoordinates : IModel
    {
        double? Latitude { get; }
        double? Longitude { get; }
        int Order { get; }
        ICountrySubdivision CountrySubdivision { get; }
    }
}
