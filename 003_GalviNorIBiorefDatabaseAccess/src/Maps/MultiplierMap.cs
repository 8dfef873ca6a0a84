/*
 * Links each multiplier to a required country subdivision, listed in the subdivision's Multipliers
 * collection, and to a required industry sector without an inverse collection.
 */
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class MultiplierMap : ModelMap<Multiplier>
  {
    public MultiplierMap()
    {
      // Set relationships
      HasRequired(m => m.CountrySubdivision).
        WithMany(c => c.Multipliers).
        HasForeignKey(m => m.CountrySubdivisionId);
      HasRequired(m => m.IndustrySector).WithMany().HasForeignKey(m => m.IndustrySectorId);

    }
  }
}
