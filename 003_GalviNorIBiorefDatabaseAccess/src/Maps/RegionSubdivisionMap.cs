/*
 * Attaches each region subdivision to one required region via RegionId, and lists it in that
 * region's RegionSubdivisions collection.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class RegionSubdivisionMap : ModelMap<RegionSubdivision>
  {
    public RegionSubdivisionMap()
    {
      // Set relationships.
      HasRequired(cs => cs.Region).WithMany(c => c.RegionSubdivisions).HasForeignKey(cs => cs.RegionId);
    }
  }
}
