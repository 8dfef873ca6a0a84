/*
 * Repository for UtilityAndMillAndTechnologyType rows that adds one lookup by EnumKey, run against
 * the set from the inherited _BiorefDbContext.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Linq;

using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    /// <summary>
    /// This repository does not derive from EnumLinkedModelRepository, so it defines its own
    /// EnumKey lookup.
    /// </summary>
    public class UtilityAndMillAndTechnologyTypeRepository: ModelRepository<UtilityAndMillAndTechnologyType, IClientModels.IUtilityAndMillAndTechnologyType>, IUtilityAndMillAndTechnologyTypeRepository
    {
        readonly private System.Data.Entity.DbSet<UtilityAndMillAndTechnologyType> _DbModelCollection;

        public UtilityAndMillAndTechnologyTypeRepository()
        {
            var context = _BiorefDbContext;
            _DbModelCollection = context.Set<UtilityAndMillAndTechnologyType>();
        }

        public IUtilityAndMillAndTechnologyType GetUtilityAndMillAndTechnologyTypeByEnumKey(int enumKey)
        {
            // Unlike EnumLinkedModelRepository.GetByEnumKey, which loads the whole table with
            // ToList, this FirstOrDefault becomes a database query returning at most one row, and
            // it yields null when no row has the key.
            return _DbModelCollection.FirstOrDefault(t => t.EnumKey == enumKey);
        }
    }
}
