/*
 * Metrics of one competitive product type in one country subdivision, keyed by both.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICompetitiveProductCountrySubdivisionMetrics : IModel
    {
        ICompetitiveProductType CompetitiveProductType { get; }
        ICountrySubdivision CountrySubdivision { get; }
    }
}
