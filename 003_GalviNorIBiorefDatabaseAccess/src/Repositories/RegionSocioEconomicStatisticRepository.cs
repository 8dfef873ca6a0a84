/*
 * Adds nothing to ModelRepository; all reads come from that generic base, typed to the
 * socio-economic statistic entity and its interface.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class RegionSocioEconomicStatisticRepository : ModelRepository<RegionSocioEconomicStatistic, IRegionSocioEconomicStatistic>, IRegionSocioEconomicStatisticRepository
	{
	}
}
