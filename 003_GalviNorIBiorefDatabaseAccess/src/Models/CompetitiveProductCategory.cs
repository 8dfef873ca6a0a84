/*
 * Lookup entity for the CompetitiveProductCategory table; all of its columns come from
 * EnumLinkedModel.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CompetitiveProductCategory")]
    public class CompetitiveProductCategory : EnumLinkedModel, ICompetitiveProductCategory
    {
    }
}
