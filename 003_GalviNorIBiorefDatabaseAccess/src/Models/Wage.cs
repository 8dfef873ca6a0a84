/*
 * Salary for one job category in one country subdivision, with both references exposed through
 * IWage as interface types.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Wage")]
    public class Wage : Model, IWage
    {
        public double Salary { get; set; }

        public DateTime? UpdatedAt { get; set; }

        /// <summary>
        /// Both keys are non-nullable ints, so a wage row always carries a value for each, which is
        /// 0 if never set.
        /// </summary>
        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision IWage.CountrySubdivision => CountrySubdivision;

        public int JobCategoryId { get; set; }
        public virtual JobCategory JobCategory { get; set; }
        IJobCategory IWage.JobCategory => JobCategory;
    }
}
