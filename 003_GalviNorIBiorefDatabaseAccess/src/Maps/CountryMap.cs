/*
 * Declares the country's CountrySubdivisions collection; the matching foreign key, CountryId, is
 * configured from the subdivision side in CountrySubdivisionMap.
 */
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CountryMap : ModelMap<Country>
  {
    public CountryMap()
    {
      // Set relationships.
      HasMany(c => c.CountrySubdivisions);
    }
  }
}
