/*
 * Looks up the wage of one job category in one country subdivision.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class WageRepository : ModelRepository<Wage, IWage>, IWageRepository
	{
		private readonly DbSet<Wage> _DbModelCollection;

		public WageRepository()
		{
			BiorefDbContext repository = _BiorefDbContext;
			_DbModelCollection = repository.Set<Wage>();
		}

		public IWage GetBy(int jobCategoryId, int countrySubdivisionId)
		{
			// Returns null when no row matches both ids, using the DbSet taken from the base
			// class's context.
			return _DbModelCollection.FirstOrDefault(w => w.CountrySubdivisionId == countrySubdivisionId && w.JobCategoryId == jobCategoryId);
		}
	}
}
