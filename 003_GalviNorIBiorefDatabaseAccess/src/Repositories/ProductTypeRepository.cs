/*
 * Repository for ProductType entities that adds lookup of several rows by a set of EnumKey values
 * to the inherited single-key lookup.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Collections.Generic;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class ProductTypeRepository : EnumLinkedModelRepository<ProductType, IProductType>, IProductTypeRepository
    {
        readonly private System.Data.Entity.DbSet<ProductType> _DbModelCollection;

        public ProductTypeRepository()
        {
            var context = _BiorefDbContext;
            _DbModelCollection = context.Set<ProductType>();
        }

        public IEnumerable<IProductType> GetProductTypeByEnumKeys(IEnumerable<int> enumKeys)
        {
            // Deferred query; EF turns enumKeys.Contains into an SQL IN list, so an empty enumKeys
            // yields no rows.
            return _DbModelCollection.Where(t => enumKeys.Contains(t.EnumKey));
        }
    }
}
