/*
 * A biopathway option, found by its enum key through its repository.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IBiopathwayOptionModel : IEnumLinkedModel
    {
    }
}
