/*
 * Maps a utility, mill and technology type to its table, adding no members beyond the
 * EnumLinkedModel base.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("UtilityAndMillAndTechnologyType")]
    public class UtilityAndMillAndTechnologyType : EnumLinkedModel, IUtilityAndMillAndTechnologyType
    {
    }
}
