/*
 * Subdivision entity at the centre of the geography model: it belongs to one country and one
 * subdivision type, owns border coordinates, multipliers, wages and regions, and has at most one
 * statistic row. Each relation has a public navigation typed with the concrete entity, plus an
 * explicit ICountrySubdivision member that returns the same object under the client interface.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CountrySubdivision")]
    public class CountrySubdivision : AdministrativePlace, ICountrySubdivision
    {
        public string NameResourceKey { get; set; }
        public bool IsSuitableToHostBiorefinery { get; set; }

        public DateTime? UpdatedAt { get; set; }

        public string NameFrench { get; set; }


        #region Country

        public int CountryId { get; set; }
        public virtual Country Country { get; set; }
        ICountry ICountrySubdivision.Country => Country;

        #endregion

        #region Subdivision Type

        public int CountrySubdivisionTypeId { get; set; }
        public virtual CountrySubdivisionType CountrySubdivisionType { get; set; }
        ICountrySubdivisionType ICountrySubdivision.CountrySubdivisionType => CountrySubdivisionType;

        #endregion

        #region Border Coordinates

        /// <summary>
        /// Every collection here starts as an empty HashSet. Model does not override Equals, so the
        /// set compares items by reference, and two objects with the same Id can both be added.
        /// </summary>
        public virtual ICollection<CountrySubdivisionBorderCoordinates> CountrySubdivisionBorderCoordinates { get; set; } = new HashSet<CountrySubdivisionBorderCoordinates>();
        IEnumerable<ICountrySubdivisionBorderCoordinates> ICountrySubdivision.BorderCoordinates => CountrySubdivisionBorderCoordinates;

        #endregion

        #region Multipliers

        public virtual ICollection<Multiplier> Multipliers { get; set; } = new HashSet<Multiplier>();
        IEnumerable<IMultiplier> ICountrySubdivision.Multipliers => Multipliers;

        #endregion

        #region Statistic

        /// <summary>
        /// A single reference rather than a collection, so a subdivision has zero or one statistic,
        /// and null means there is none.
        /// </summary>
        public virtual CountrySubdivisionStatistic CountrySubdivisionStatistic { get; set; }
        ICountrySubdivisionStatistic ICountrySubdivision.Statistic => CountrySubdivisionStatistic;

        #endregion

        #region Wages

        public virtual ICollection<Wage> Wages { get; set; } = new HashSet<Wage>();
        IEnumerable<IWage> ICountrySubdivision.Wages => Wages;

        #endregion

        #region Regions

        public virtual ICollection<Region> Regions { get; set; } = new HashSet<Region>();
        IEnumerable<IRegion> ICountrySubdivision.Regions => Regions;

        #endregion
    }
}
