/*
 * An LCA impact row keyed by competitive product type, country subdivision and impact category.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ILCAImpact : IModel
    {
        ICompetitiveProductType CompetitiveProductType { get; }
        ICountrySubdivision CountrySubdivision { get; }
        IImpactCategoryType ImpactCategoryType { get; }
    }
}
