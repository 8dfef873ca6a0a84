/*
 * Entity for the Feedstock table; it has a NameResourceKey like EnumLinkedModel but no EnumKey,
 * because it derives from Model directly.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Feedstock")]
    public class FeedstockModel : Model, IFeedstockModel
    {
        public string NameResourceKey { get; set; }
        public Nullable<DateTime> UpdatedAt { get; set; }
    }
}
