/*
 * Mappable place inside one region, inheriting optional coordinates and zoom from
 * AdministrativePlace and adding a name resource key and its parent region reference.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("RegionSubdivision")]
    public class RegionSubdivision : AdministrativePlace, IRegionSubdivision
    {
        public string NameResourceKey { get; set; }

        public DateTime? UpdatedAt { get; set; }

        public int RegionId { get; set; }
        public virtual Region Region { get; set; }
        IRegion IRegionSubdivision.Region => Region;
    }
}
