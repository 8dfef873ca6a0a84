/*
 * Ties each wage to a required country subdivision, which gathers wages in its Wages collection,
 * and to a required job category with no inverse.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class WageMap : ModelMap<Wage>
  {
    public WageMap()
    {
      // Set relationships
      HasRequired(w => w.CountrySubdivision).
        WithMany(c => c.Wages).
        HasForeignKey(w => w.CountrySubdivisionId);
      HasRequired(w => w.JobCategory).WithMany().HasForeignKey(w => w.JobCategoryId);
    }
  }
}
