/*
 * An industry sector, used by multipliers and competitive product types.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IIndustrySector : IModel
    {
    }
}
