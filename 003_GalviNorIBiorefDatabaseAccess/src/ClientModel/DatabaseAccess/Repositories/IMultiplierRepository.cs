/*
 * Finds the multiplier of one industry sector in one subdivision, taking the sector id first.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IMultiplierRepository : IModelRepository<IMultiplier>
    {
        IMultiplier GetBy(int industrySectorId, int countrySubdivisionId);
    }
}
