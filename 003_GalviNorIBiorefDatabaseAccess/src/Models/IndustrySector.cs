/*
 * Industry sector lookup with a name resource key and a code, referenced by competitive product
 * types and subdivision multipliers.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("IndustrySector")]
    public class IndustrySector : Model, IIndustrySector
    {
        public string NameResourceKey { get; set; }
        public string Code { get; set; }

        public DateTime? UpdatedAt { get; set; }
    }
}
