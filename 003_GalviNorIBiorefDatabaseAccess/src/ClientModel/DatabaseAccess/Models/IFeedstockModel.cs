/*
 * A feedstock, referenced from competitive product composition models.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IFeedstockModel : IModel
    {
    }
}
