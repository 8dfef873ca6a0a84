/*
 * Maps per-subdivision metrics of a competitive product type, making each row require one country
 * subdivision and one product type; neither side gets a collection of these rows back.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CompetitiveProductCountrySubdivisionMetricsMap : ModelMap<CompetitiveProductCountrySubdivisionMetrics>
  {
    public CompetitiveProductCountrySubdivisionMetricsMap()
    {
      // Set relationships
      HasRequired(pp => pp.CountrySubdivision).WithMany().HasForeignKey(pp => pp.CountrySubdivisionId);
      HasRequired(pp => pp.CompetitiveProductType).WithMany().HasForeignKey(pp => pp.CompetitiveProductTypeId);
    }
  }
}
