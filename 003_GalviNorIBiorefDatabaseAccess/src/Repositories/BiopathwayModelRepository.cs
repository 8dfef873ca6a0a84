/*
 * Finds the biopathway model for one mill-and-technology type, option and sub-option.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
	public class BiopathwayModelRepository : ModelRepository<BiopathwayModel, IBiopathwayModel>, IBiopathwayModelRepository
	{
		private readonly DbSet<BiopathwayModel> _DbModelCollection;

		public BiopathwayModelRepository()
		{
			// Uses the base class's context for the DbSet.
			BiorefDbContext repository = _BiorefDbContext;
			_DbModelCollection = repository.Set<BiopathwayModel>();
		}

		public IBiopathwayModel GetBy(int millAndTechnologyId, int biopathwayOptionId, int biopathwaySubOptionId)
		{
			// All three ids must match, and null comes back when none does; millAndTechnologyId is
			// compared with UtilityAndMillAndTechnologyTypeId.
			return _DbModelCollection.FirstOrDefault(b => b.UtilityAndMillAndTechnologyTypeId == millAndTechnologyId && b.BiopathwayOptionId == biopathwayOptionId && b.BiopathwaySubOptionId == biopathwaySubOptionId);
		}
	}
}
