/*
 * Exposes the biopathway sub-option rows through the EnumLinkedModelRepository base and adds no
 * queries of its own.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class BiopathwaySubOptionModelRepository : EnumLinkedModelRepository<BiopathwaySubOptionModel, IBiopathwaySubOptionModel>, IBiopathwaySubOptionModelRepository
	{
		private readonly DbSet<BiopathwaySubOptionModel> _DbModelCollection;

		public BiopathwaySubOptionModelRepository()
		{
			// Builds a fresh BiorefDbContext instead of using the base class's one, and keeps only
			// its DbSet.
			BiorefDbContext repository = new BiorefDbContext();
			_DbModelCollection = repository.Set<BiopathwaySubOptionModel>();
		}
	}
}
