/*
 * Links one biopathway to one country subdivision, fetched by both ids.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IBiopathwayGeographicalInformation : IModel
    {
        ICountrySubdivision CountrySubdivision { get; }
        IBiopathwayModel BiopathwayModel { get; }
    }
}
