/*
 * Finds the multiplier of an industry sector in a country subdivision.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class MultiplierRepository : ModelRepository<Multiplier, IMultiplier>, IMultiplierRepository
	{
		private readonly DbSet<Multiplier> _DbModelCollection;

		public MultiplierRepository()
		{
			BiorefDbContext repository = _BiorefDbContext;
			_DbModelCollection = repository.Set<Multiplier>();
		}

		public IMultiplier GetBy(int industrySectorId, int countrySubdivisionId)
		{
			// Null when no row has both ids. The sector id is the first parameter and the
			// subdivision id the second, so swapped arguments still compile but find other rows.
			return _DbModelCollection.FirstOrDefault(w => w.CountrySubdivisionId == countrySubdivisionId && w.IndustrySectorId == industrySectorId);
		}
	}
}
