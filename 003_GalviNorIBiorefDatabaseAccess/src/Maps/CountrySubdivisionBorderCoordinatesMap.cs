/*
 * Binds each border coordinate row to one required country subdivision via CountrySubdivisionId,
 * and exposes the rows from the subdivision through its CountrySubdivisionBorderCoordinates
 * collection.
 */
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CountrySubdivisionBorderCoordinatesMap : ModelMap<CountrySubdivisionBorderCoordinates>
  {
    public CountrySubdivisionBorderCoordinatesMap()
    {
      // Set relationships.
      HasRequired(c => c.CountrySubdivision).
        WithMany(c => c.CountrySubdivisionBorderCoordinates).
        HasForeignKey(c => c.CountrySubdivisionId);
    }
  }
}
