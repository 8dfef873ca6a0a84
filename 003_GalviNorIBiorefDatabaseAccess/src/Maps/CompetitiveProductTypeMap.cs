/*
 * Requires each competitive product type to belong to one industry sector and one category, keyed
 * by IndustrySectorId and CategoryId, with no inverse collections.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CompetitiveProductTypeMap : ModelMap<CompetitiveProductType>
  {
    public CompetitiveProductTypeMap()
		{
      // Set relationships and foreign keys.
      HasRequired(m => m.IndustrySector).WithMany().HasForeignKey(m => m.IndustrySectorId);
      HasRequired(m => m.Category).WithMany().HasForeignKey(m => m.CategoryId);
    }
  }
}
