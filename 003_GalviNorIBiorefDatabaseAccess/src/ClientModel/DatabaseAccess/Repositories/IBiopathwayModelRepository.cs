/*
 * Finds the one biopathway matching a technology type id, an option id and a sub-option id.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IBiopathwayModelRepository : IModelRepository<IBiopathwayModel>
    {
        IBiopathwayModel GetBy(int millAndTechnologyId, int biopathwayOptionId, int biopathwaySubOptionId);
    }
}
