/*
 * Finds the wage of one job category in one subdivision; the tests get null when none matches.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IWageRepository : IModelRepository<IWage>
    {
        IWage GetBy(int jobCategoryId, int countrySubdivisionId);
    }
}
