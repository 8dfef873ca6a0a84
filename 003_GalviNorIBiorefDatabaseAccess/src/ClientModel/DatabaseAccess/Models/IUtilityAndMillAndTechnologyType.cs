/*
 * An enum-keyed model referenced by biopathways and product portfolios.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IUtilityAndMillAndTechnologyType : IEnumLinkedModel
    {
    }
}
