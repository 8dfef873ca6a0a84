/*
 * One vertex of a subdivision's border outline, where Order gives its position so callers can sort
 * vertices such as 0, 1, 2 into sequence.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CountrySubdivisionBorderCoordinates")]
    public class CountrySubdivisionBorderCoordinates : Model, ICountrySubdivisionBorderCoordinates
    {
        /// <summary>
        /// Either coordinate may be null, so a vertex can lack a position.
        /// </summary>
        public double? Latitude { get; set; }
        public double? Longitude { get; set; }
        public int Order { get; set; }

        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        ICountrySubdivision ICountrySubdivisionBorderCoordinates.CountrySubdivision => CountrySubdivision;
    }
}
