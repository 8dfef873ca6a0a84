/*
 * Sets a region's required country subdivision, two optional one-to-one statistics and its
 * surrounding regions.
 */
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class RegionMap : ModelMap<Region>
  {
    public RegionMap()
    {
      // Set relationships.
      HasRequired(r => r.CountrySubdivision).
        WithMany(c => c.Regions).
        HasForeignKey(r => r.CountrySubdivisionId);
      // Each statistic table stores its required region in a RegionId column.
      HasOptional(r => r.RegionEnvironmentalStatistic).WithRequired(rs => rs.Region).Map(m => m.MapKey("RegionId"));
      HasOptional(r => r.RegionSocioEconomicStatistic).WithRequired(rs => rs.Region).Map(m => m.MapKey("RegionId"));
      // Each surrounding region entry must have a base region, set through BaseRegionId.
      HasMany(r => r.SurroundingRegions).
        WithRequired(sr => sr.BaseRegion).
        HasForeignKey(sr => sr.BaseRegionId);
    }
  }
}
