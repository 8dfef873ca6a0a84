/*
 * Country entity that extends AdministrativePlace with a name resource key and a French name, and
 * holds its subdivisions, which ICountry exposes covariantly as ICountrySubdivision items.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Country")]
    public class Country : AdministrativePlace, ICountry
    {
        public string NameResourceKey { get; set; }

        public DateTime? UpdatedAt { get; set; }

        public string NameFrench { get; set; }

        /// <summary>
        /// Initialised empty, so a new country never starts with a null collection.
        /// </summary>
        public virtual ICollection<CountrySubdivision> CountrySubdivisions { get; set; } = new HashSet<CountrySubdivision>();
        IEnumerable<ICountrySubdivision> ICountry.CountrySubdivisions => CountrySubdivisions;
    }
}
