/*
 * Gives each environmental statistic a required drainage region; its one-to-one link to its own
 * Region is configured in RegionMap.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class RegionEnvironmentalStatisticMap : ModelMap<RegionEnvironmentalStatistic>
  {
    public RegionEnvironmentalStatisticMap()
    {
      // Set relationships
      HasRequired(cs => cs.DrainageRegion).WithMany().HasForeignKey(cs => cs.DrainageRegionId);
    }
  }
}
