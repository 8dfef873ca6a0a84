/*
 * Reads two figures for a competitive product in a country subdivision, its GHG intensity and its
 * emission factors. Both are looked up by the same pair of ids and returned as a plain double.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface ICompetitiveProductCountrySubdivisionMetricsRepository : IModelRepository<ICompetitiveProductCountrySubdivisionMetrics>
    {
        double GetGHGIntensity(int competitiveProductId, int countrySubdivisionId);

        double GetEmissionFactors(int competitiveProductId, int countrySubdivisionId);
    }
}
