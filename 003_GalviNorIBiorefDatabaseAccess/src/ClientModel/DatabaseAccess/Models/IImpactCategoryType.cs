/*
 * An impact category with an enum key, used to select LCA impacts.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IImpactCategoryType : IEnumLinkedModel
    {
    }
}
