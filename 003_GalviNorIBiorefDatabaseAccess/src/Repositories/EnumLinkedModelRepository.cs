/*
 * Generic repository for EnumLinkedModel entities that adds lookup by EnumKey on top of
 * ModelRepository, using a set taken from the inherited _BiorefDbContext.
 */
using System.Linq;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class EnumLinkedModelRepository<T, TInterface> : ModelRepository<T, TInterface>, IEnumLinkedModelRepository<TInterface>
        where T : EnumLinkedModel
        where TInterface : IClientModels.IEnumLinkedModel
    {
        readonly private System.Data.Entity.DbSet<T> _DbModelCollection;


        public EnumLinkedModelRepository()
        {
            _DbModelCollection = _BiorefDbContext.Set<T>();
        }

        public TInterface GetByEnumKey(int enumKey)
        {
            // ToList loads the whole table into memory, then the search runs in C# and returns
            // default(TInterface), which is null for interface types, when no row has enumKey;
            // Cast throws if any T does not implement TInterface.
            return _DbModelCollection.ToList().Cast<TInterface>().FirstOrDefault(t => enumKey == t.EnumKey);
        }
    }
}
