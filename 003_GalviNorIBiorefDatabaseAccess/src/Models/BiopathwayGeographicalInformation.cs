/*
 * Entity row linking one biopathway to one country subdivision with an average wage and a TPC
 * percentage, exposing both references to client code through IBiopathwayGeographicalInformation.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("BiopathwayGeographicalInformation")]
    public class BiopathwayGeographicalInformation : Model, IBiopathwayGeographicalInformation
    {
        public double AverageWage { get; set; }
        public double PercentageOfTPC { get; set; }

        public DateTime? UpdatedAt { get; set; }

        public int CountrySubdivisionId { get; set; }
        public virtual CountrySubdivision CountrySubdivision { get; set; }
        /// <summary>
        /// The explicit member returns the same object as the public navigation, typed as the
        /// interface, so it is null whenever that navigation is null.
        /// </summary>
        ICountrySubdivision IBiopathwayGeographicalInformation.CountrySubdivision => CountrySubdivision;

        public int BiopathwayId { get; set; }
        public virtual BiopathwayModel Biopathway { get; set; }
        IBiopathwayModel IBiopathwayGeographicalInformation.BiopathwayModel => Biopathway;
    }
}
