/*
 * Selects the labour rows of one biopathway, split by the IsIntegrated flag.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class BiopathwayLaborRepository : ModelRepository<BiopathwayLabor, IBiopathwayLabor>, IBiopathwayLaborRepository
    {

        private readonly DbSet<BiopathwayLabor> _DbModelCollection;

        public BiopathwayLaborRepository()
        {
            BiorefDbContext repository = _BiorefDbContext;
            _DbModelCollection = repository.Set<BiopathwayLabor>();
        }

        /// <summary>
        /// Returns a deferred query that runs when enumerated, so the repository's context must
        /// still be usable at that time.
        /// </summary>
        public IEnumerable<IBiopathwayLabor> GetBy(int biopathwayModelId, bool isHostSiteSkipped)
        {
            // true keeps IsIntegrated 0 and false keeps 1, so GetBy(7, true) yields the
            // BiopathwayId 7 rows flagged 0; rows with any other flag value never come back.
            if (isHostSiteSkipped)
            {
                return _DbModelCollection.Where(b => b.BiopathwayId == biopathwayModelId && b.IsIntegrated == 0);
            }
            else
            {
                return _DbModelCollection.Where(b => b.BiopathwayId == biopathwayModelId && b.IsIntegrated == 1);
            }

        }
    }
}
