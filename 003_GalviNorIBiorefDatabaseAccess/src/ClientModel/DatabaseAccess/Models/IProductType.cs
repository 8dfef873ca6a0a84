/*
 * A product type with an enum key, also fetched in batches by keys.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IProductType : IEnumLinkedModel
    {
    }
}
