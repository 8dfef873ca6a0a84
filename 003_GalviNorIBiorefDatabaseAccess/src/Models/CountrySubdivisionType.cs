/*
 * Lookup entity for a kind of country subdivision, holding only a name resource key.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CountrySubdivisionType")]
    public class CountrySubdivisionType : Model, ICountrySubdivisionType
    {
        public string NameResourceKey { get; set; }
    }
}
