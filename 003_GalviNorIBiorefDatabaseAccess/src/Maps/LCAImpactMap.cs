/*
 * Makes each LCA impact row refer to exactly one country subdivision, one competitive product type
 * and one impact category type, none of which expose a collection of impacts.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class LCAImpactMap : ModelMap<LCAImpact>
  {
    public LCAImpactMap()
    {
      // Set relationships
      HasRequired(pp => pp.CountrySubdivision).WithMany().HasForeignKey(pp => pp.CountrySubdivisionId);
      HasRequired(pp => pp.CompetitiveProductType).WithMany().HasForeignKey(pp => pp.CompetitiveProductTypeId);
      HasRequired(pp => pp.ImpactCategoryType).WithMany().HasForeignKey(pp => pp.ImpactCategoryTypeId);

    }
  }
}
