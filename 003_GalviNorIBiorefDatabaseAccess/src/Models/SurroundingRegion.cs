/*
 * Link row pairing a base region with another region, so a region's related regions can be listed
 * through its SurroundingRegions collection.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("SurroundingRegion")]
    public class SurroundingRegion : Model, ISurroundingRegion
    {
        public DateTime? UpdatedAt { get; set; }

        public int BaseRegionId { get; set; }
        public virtual Region BaseRegion { get; set; }
        IRegion ISurroundingRegion.BaseRegion => BaseRegion;

        /// <summary>
        /// The navigation that goes with this key is named Region, not SurroundingRegion, so code
        /// must read Region to reach the other region.
        /// </summary>
        public int SurroundingRegionId { get; set; }
        public virtual Region Region { get; set; }
        IRegion ISurroundingRegion.Region => Region;
    }
}
