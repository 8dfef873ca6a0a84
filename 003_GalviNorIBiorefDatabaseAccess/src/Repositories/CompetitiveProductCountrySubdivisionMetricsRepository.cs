/*
 * Looks up metric values for one competitive product in one country subdivision and returns
 * double.NaN, rather than throwing or returning zero, when no row matches. Both methods run the
 * same filter against a set from a context created in the constructor, then return one column of
 * the first matching row.
 */
using System.Linq;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class CompetitiveProductCountrySubdivisionMetricsRepository:ModelRepository<CompetitiveProductCountrySubdivisionMetrics, IClientModels.ICompetitiveProductCountrySubdivisionMetrics>, ICompetitiveProductCountrySubdivisionMetricsRepository
    {
        readonly private System.Data.Entity.DbSet<CompetitiveProductCountrySubdivisionMetrics> _DbModelCollection;

        public CompetitiveProductCountrySubdivisionMetricsRepository()
        {
            var context = new BiorefDbContext();
            _DbModelCollection = context.Set<CompetitiveProductCountrySubdivisionMetrics>();
        }

        public double GetGHGIntensity(int competitiveProductId, int countrySubdivisionId)
        {
            // If several rows share the pair, FirstOrDefault without an ordering leaves the choice
            // of row to the database.
            var competitiveProductCountrySubdivisionMetric = _DbModelCollection.FirstOrDefault(c => c.CountrySubdivisionId == countrySubdivisionId && c.CompetitiveProductTypeId == competitiveProductId);
            // Callers must test the result with double.IsNaN, because NaN == NaN is false.
            return competitiveProductCountrySubdivisionMetric != null ? competitiveProductCountrySubdivisionMetric.GHGIntensity : double.NaN;
        }

        public double GetEmissionFactors(int competitiveProductId, int countrySubdivisionId)
        {
            var competitiveProductCountrySubdivisionMetric = _DbModelCollection.FirstOrDefault(c => c.CountrySubdivisionId == countrySubdivisionId && c.CompetitiveProductTypeId == competitiveProductId);
            return competitiveProductCountrySubdivisionMetric != null ? competitiveProductCountrySubdivisionMetric.EmissionFactors : double.NaN;
        }
    }
}
