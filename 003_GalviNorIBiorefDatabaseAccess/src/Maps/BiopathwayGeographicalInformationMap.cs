/*
 * Ties each biopathway geographical record to one required country subdivision and one required
 * biopathway, adding to the Id key set up by ModelMap.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class BiopathwayGeographicalInformationMap : ModelMap<BiopathwayGeographicalInformation>
  {
    public BiopathwayGeographicalInformationMap()
    {
      // Set relationships
      HasRequired(w => w.CountrySubdivision).WithMany().HasForeignKey(w => w.CountrySubdivisionId);
      HasRequired(w => w.Biopathway).WithMany().HasForeignKey(w => w.BiopathwayId);
    }
  }
}
