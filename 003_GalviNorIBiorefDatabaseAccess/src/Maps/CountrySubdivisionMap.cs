/*
 * Sets a subdivision's required country and subdivision type and its optional one-to-one
 * statistic.
 */
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CountrySubdivisionMap : ModelMap<CountrySubdivision>
  {
    public CountrySubdivisionMap()
    {
      // Set relationships.
      HasRequired(cs => cs.Country).
        WithMany(c => c.CountrySubdivisions).
        HasForeignKey(cs => cs.CountryId);
      HasRequired(cs => cs.CountrySubdivisionType).WithMany().HasForeignKey(cs => cs.CountrySubdivisionTypeId);
      // A statistic cannot exist without its subdivision; having no key property for it, the link
      // is stored in a column named CountrySubdivisionId.
      HasOptional(cs => cs.CountrySubdivisionStatistic).
        WithRequired(css => css.CountrySubdivision).
        Map(m => m.MapKey("CountrySubdivisionId"));
    }
  }
}
