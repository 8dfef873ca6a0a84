/*
 * Entity for the LCAImpact table holding a UnitImpactValue for a combination of competitive
 * product type, country subdivision and impact category type, each referenced by an integer id
 * plus a virtual navigation property. The explicit interface properties give ILCAImpact callers
 * the same navigation objects without letting them reassign those objects.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("LCAImpact")]
    public class LCAImpact : Model, ILCAImpact
    {
        public double UnitImpactValue { get; set; }
        public Nullable<DateTime> UpdatedAt { get; set; }

        public int CompetitiveProductTypeId { get; set; }
        public virtual CompetitiveProductType CompetitiveProductType { get; set; }
        ICompetitiveProductType ILCAImpact.CompetitiveProductType { get { return CompetitiveProductType; } }

        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision ILCAImpact.CountrySubdivision { get { return CountrySubdivision; } }

        public int ImpactCategoryTypeId { get; set; }
        public virtual ImpactCategoryType ImpactCategoryType { get; set; }
        IImpactCategoryType ILCAImpact.ImpactCategoryType { get { return ImpactCategoryType; } }
    }
}
