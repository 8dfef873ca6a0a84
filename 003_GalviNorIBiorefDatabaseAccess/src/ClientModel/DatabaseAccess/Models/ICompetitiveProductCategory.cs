/*
 * A category of competitive product types, carrying an integer enum key.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICompetitiveProductCategory : IEnumLinkedModel
    {
    }
}
