/*
 * Unlike the other enum-keyed repositories, this one derives straight from IModelRepository and
 * declares its own enum-key lookup.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IUtilityAndMillAndTechnologyTypeRepository : IModelRepository<IUtilityAndMillAndTechnologyType>
    {
        IUtilityAndMillAndTechnologyType GetUtilityAndMillAndTechnologyTypeByEnumKey(int enumKey);
    }
}
