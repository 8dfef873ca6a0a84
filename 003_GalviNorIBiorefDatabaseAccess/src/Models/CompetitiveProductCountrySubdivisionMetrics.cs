/*
 * Entity for the CompetitiveProductCountrySubdivisionMetrics table holding a GHGIntensity and an
 * EmissionFactors value for one competitive product type in one country subdivision.
 * CompetitiveProductCountrySubdivisionMetricsRepository reads these two numbers by matching
 * CompetitiveProductTypeId and CountrySubdivisionId, so it uses only the first row it finds for a
 * pair.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CompetitiveProductCountrySubdivisionMetrics")]
    public class CompetitiveProductCountrySubdivisionMetrics : Model, ICompetitiveProductCountrySubdivisionMetrics
    {
        public double GHGIntensity { get; set; }
        public double EmissionFactors { get; set; }
        public Nullable<DateTime> UpdatedAt { get; set; }

        public int CompetitiveProductTypeId { get; set; }
        public virtual CompetitiveProductType CompetitiveProductType { get; set; }
        ICompetitiveProductType ICompetitiveProductCountrySubdivisionMetrics.CompetitiveProductType { get { return CompetitiveProductType; } }

        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision ICompetitiveProductCountrySubdivisionMetrics.CountrySubdivision { get { return CountrySubdivision; } }
    }
}
