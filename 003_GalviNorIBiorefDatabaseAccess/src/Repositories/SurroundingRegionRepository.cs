/*
 * Relies wholly on ModelRepository; the context maps each link's Region navigation through
 * SurroundingRegionId.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class SurroundingRegionRepository : ModelRepository<SurroundingRegion, ISurroundingRegion>, ISurroundingRegionRepository
	{
	}
}
