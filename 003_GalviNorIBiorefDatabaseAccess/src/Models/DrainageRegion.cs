/*
 * Entity for a drainage region with a name resource key and an average annual water yield,
 * referenced by region environmental statistics.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("DrainageRegion")]
    public class DrainageRegion : Model, IDrainageRegion
    {
        public string NameResourceKey { get; set; }
        public double AverageAnnualWaterYield { get; set; }

        public DateTime? UpdatedAt { get; set; }
    }
}
