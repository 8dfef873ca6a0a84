/*
 * Direct and total multiplier values for one pairing of country subdivision and industry sector,
 * with both references also exposed through IMultiplier.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Multiplier")]
    public class Multiplier : Model, IMultiplier
    {
        public double Direct { get; set; }
        public double Total { get; set; }

        public DateTime? UpdatedAt { get; set; }

        /// <summary>
        /// Each int key pairs with the virtual navigation beside it, so the key can be set without
        /// loading the related entity.
        /// </summary>
        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision IMultiplier.CountrySubdivision => CountrySubdivision;

        public int IndustrySectorId { get; set; }
        public virtual IndustrySector IndustrySector { get; set; }
        IIndustrySector IMultiplier.IndustrySector => IndustrySector;
    }
}
