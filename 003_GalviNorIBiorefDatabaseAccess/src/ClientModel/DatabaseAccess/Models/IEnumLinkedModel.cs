/*
 * A model carrying an integer key that repositories can look it up by.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IEnumLinkedModel : IModel
    {
        int EnumKey { get; }
    }
}
