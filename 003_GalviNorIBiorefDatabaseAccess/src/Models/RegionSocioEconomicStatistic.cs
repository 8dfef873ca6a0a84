/*
 * Socio-economic counts and median income for one region. Every figure is nullable, so null can
 * mark an unknown value as distinct from zero.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("RegionSocioEconomicStatistic")]
    public class RegionSocioEconomicStatistic : Model, IRegionSocioEconomicStatistic
    {
        public double? OverallNumberOfPeople { get; set; }
        public double? MedianTotalIncome { get; set; }
        public double? ForestryRelatedNumberOfPeople { get; set; }
        public double? IndigenousTotalNumberOfBusiness { get; set; }

        public DateTime? UpdatedAt { get; set; }


        /// <summary>
        /// As with the environmental statistic, the region link has no foreign key property of its
        /// own.
        /// </summary>
        public virtual Region Region { get; set; }
        IRegion IRegionSocioEconomicStatistic.Region => Region;
    }
}
