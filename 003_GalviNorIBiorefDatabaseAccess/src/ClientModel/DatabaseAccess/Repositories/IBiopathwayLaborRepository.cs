/*
 * Returns a biopathway's labour rows filtered by the flag; in the tests, false yields rows marked
 * integrated and true the others.
 */
using System.Collections.Generic;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IBiopathwayLaborRepository : IModelRepository<IBiopathwayLabor>
    {
        IEnumerable<IBiopathwayLabor> GetBy(int biopathwayModelId, bool isHostSiteSkipped);
    }
}
