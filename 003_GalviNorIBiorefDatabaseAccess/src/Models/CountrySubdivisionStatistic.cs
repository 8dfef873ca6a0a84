/*
 * Per-subdivision figures for wood supply, several GHG reduction targets and typical annual
 * light-transport GHG, held in a row that points back to one country subdivision.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CountrySubdivisionStatistic")]
    public class CountrySubdivisionStatistic : Model, ICountrySubdivisionStatistic
    {
        public double WoodSupply { get; set; }
        public double OverallGhgReductionTarget { get; set; }
        public double HeavyIndustryGhgReductionTarget { get; set; }
        public double PulpAndPaperGhgReductionTarget { get; set; }
        public double AnnualGhgTypicalLightTransportation { get; set; }
        public DateTime? UpdatedAt { get; set; }


        /// <summary>
        /// No foreign key property is declared, so the link to the subdivision rests on this
        /// navigation and the model's mapping alone.
        /// </summary>
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision ICountrySubdivisionStatistic.CountrySubdivision => CountrySubdivision;
    }
}
