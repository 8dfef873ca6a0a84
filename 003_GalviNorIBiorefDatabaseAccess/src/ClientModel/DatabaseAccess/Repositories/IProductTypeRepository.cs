/*
 * Product types by enum key, one at a time through the inherited lookup or several at once from a
 * list of keys.
 */
using System.Collections.Generic;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IProductTypeRepository : IEnumLinkedModelRepository<IProductType>
    {
        IEnumerable<IProductType> GetProductTypeByEnumKeys(IEnumerable<int> enumKeys);
    }
}
