/*
 * A biopathway sub-option, found by its enum key through its repository.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IBiopathwaySubOptionModel : IEnumLinkedModel
    {
    }
}
