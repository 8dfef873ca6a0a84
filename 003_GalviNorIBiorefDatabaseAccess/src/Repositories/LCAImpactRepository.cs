/*
 * Reads the unit impact value of a competitive product type in a country subdivision for one
 * impact category.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class LCAImpactRepository : ModelRepository<LCAImpact, ILCAImpact>, ILCAImpactRepository
	{
		private readonly DbSet<LCAImpact> _DbModelCollection;

		public LCAImpactRepository()
		{
			// Uses a context of its own here, not the base class's.
			BiorefDbContext repository = new BiorefDbContext();
			_DbModelCollection = repository.Set<LCAImpact>();
		}

		public double GetUnitImpactValue(int competitiveProductTypeId, int countrySubdivisionId, int impactCategoryTypeId)
		{
			// No matching row yields Double.NaN rather than 0, so callers must test with
			// double.IsNaN, since NaN == NaN is false.
			return _DbModelCollection.FirstOrDefault(c => c.CountrySubdivisionId == countrySubdivisionId && c.CompetitiveProductTypeId == competitiveProductTypeId && c.ImpactCategoryTypeId == impactCategoryTypeId)?.UnitImpactValue ?? Double.NaN;
		}
	}
}
