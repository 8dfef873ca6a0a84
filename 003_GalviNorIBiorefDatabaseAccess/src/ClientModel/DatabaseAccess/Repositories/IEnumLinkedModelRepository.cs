/*
 * Adds lookup by EnumKey to a model repository, for models that carry such a key.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IEnumLinkedModelRepository<T> : IModelRepository<T> where T : IEnumLinkedModel
    {
        T GetByEnumKey(int enumKey);
    }
}
