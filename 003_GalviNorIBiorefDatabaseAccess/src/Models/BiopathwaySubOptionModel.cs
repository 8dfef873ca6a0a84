/*
 * Lookup entity for the BiopathwaySubOption table; all of its columns come from EnumLinkedModel.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("BiopathwaySubOption")]
    public class BiopathwaySubOptionModel : EnumLinkedModel, IBiopathwaySubOptionModel
    {
    }
}
