/*
 * Region entity under one country subdivision, with a code, its own subdivisions, at most one
 * socio-economic and one environmental statistic, and links to surrounding regions. As in
 * CountrySubdivision, each relation has a concrete navigation plus an explicit IRegion member that
 * returns the same object as an interface.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Region")]
    public class Region : Model, IRegion
    {
        public string NameResourceKey { get; set; }
        public string Code { get; set; }

        public DateTime? UpdatedAt { get; set; }

        #region Country Subdivision

        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision IRegion.CountrySubdivision => CountrySubdivision;

        #endregion

        #region Region Subdivision

        /// <summary>
        /// Collections start empty, so a new region can be filled without null checks, and the
        /// HashSet compares items by reference.
        /// </summary>
        public virtual ICollection<RegionSubdivision> RegionSubdivisions { get; set; } = new HashSet<RegionSubdivision>();
        IEnumerable<IRegionSubdivision> IRegion.RegionSubdivisions => RegionSubdivisions;

        #endregion

        #region Socio-Economic Statistics

        public virtual RegionSocioEconomicStatistic RegionSocioEconomicStatistic { get; set; }
        IRegionSocioEconomicStatistic IRegion.SocioEconomicStatistic => RegionSocioEconomicStatistic;

        #endregion  

        #region Environmental Statistics

        public virtual RegionEnvironmentalStatistic RegionEnvironmentalStatistic { get; set; }
        IRegionEnvironmentalStatistic IRegion.EnvironmentalStatistic => RegionEnvironmentalStatistic;

        #endregion

        #region Surrounding Region

        /// <summary>
        /// Holds SurroundingRegion link rows rather than regions, and each row names a base region
        /// and another region.
        /// </summary>
        public virtual ICollection<SurroundingRegion> SurroundingRegions { get; set; } = new HashSet<SurroundingRegion>();
        IEnumerable<ISurroundingRegion> IRegion.SurroundingRegions => SurroundingRegions;

        #endregion
    }
}
