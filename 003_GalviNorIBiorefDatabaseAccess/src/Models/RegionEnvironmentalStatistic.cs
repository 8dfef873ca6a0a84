/*
 * Environmental statistic row tying one region to one drainage region. The region link has no key
 * property here, while the drainage region is keyed by DrainageRegionId.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("RegionEnvironmentalStatistic")]
    public class RegionEnvironmentalStatistic : Model, IRegionEnvironmentalStatistic
    {
        public DateTime? UpdatedAt { get; set; }

        public virtual Region Region { get; set; }
        IRegion IRegionEnvironmentalStatistic.Region => Region;

        public int DrainageRegionId { get; set; }
        public virtual DrainageRegion DrainageRegion { get; set; }
        IDrainageRegion IRegionEnvironmentalStatistic.DrainageRegion => DrainageRegion;
    }
}
