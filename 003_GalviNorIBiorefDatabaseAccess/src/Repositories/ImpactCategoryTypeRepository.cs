/*
 * Serves impact category types through the EnumLinkedModelRepository base and defines no queries
 * itself.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class ImpactCategoryTypeRepository : EnumLinkedModelRepository<ImpactCategoryType, IImpactCategoryType>, IImpactCategoryTypeRepository
	{
		private readonly DbSet<ImpactCategoryType> _DbModelCollection;

		public ImpactCategoryTypeRepository()
		{
			// A context of its own is created here and is reached later only through the stored
			// DbSet.
			BiorefDbContext repository = new BiorefDbContext();
			_DbModelCollection = repository.Set<ImpactCategoryType>();
		}
	}
}
