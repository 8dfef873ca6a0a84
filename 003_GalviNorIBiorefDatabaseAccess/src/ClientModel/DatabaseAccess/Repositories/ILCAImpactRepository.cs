/*
 * Gives the unit impact value of one competitive product type in one subdivision for one impact
 * category.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface ILCAImpactRepository : IModelRepository<ILCAImpact>
    {
        double GetUnitImpactValue(int competitiveProductTypeId, int countrySubdivisionId, int impactCategoryTypeId);
    }
}
