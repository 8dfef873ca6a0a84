/*
 * Looks up the geographical information row for one biopathway in one country subdivision.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class BiopathwayGeographicalInformationRepository : ModelRepository<BiopathwayGeographicalInformation, IBiopathwayGeographicalInformation>, IBiopathwayGeographicalInformationRepository
	{
		private readonly DbSet<BiopathwayGeographicalInformation> _DbModelCollection;

		public BiopathwayGeographicalInformationRepository()
		{
			// Takes the DbSet from the context the base class exposes, so queries here run on that
			// context.
			BiorefDbContext repository = _BiorefDbContext;
			_DbModelCollection = repository.Set<BiopathwayGeographicalInformation>();
		}

		public IBiopathwayGeographicalInformation GetBy(int biopathwayModelId, int countrySubdivisionId)
		{
			// Yields null when no row matches both ids; with several matches, the database decides
			// which one comes back, as no order is given.
			return _DbModelCollection.FirstOrDefault(b => b.BiopathwayId == biopathwayModelId && b.CountrySubdivisionId == countrySubdivisionId);
		}
	}
}
