/*
 * Biopathway sub-options, found by enum key through the inherited lookup method.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IBiopathwaySubOptionModelRepository : IEnumLinkedModelRepository<IBiopathwaySubOptionModel>
    {
    }
}
