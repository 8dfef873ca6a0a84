/*
 * Lookup entity for the BiopathwayOption table; all of its columns come from EnumLinkedModel.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("BiopathwayOption")]
    public class BiopathwayOptionModel : EnumLinkedModel, IBiopathwayOptionModel
    {
    }
}
