/*
 * Links a competitive product type to one feedstock model in its composition.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICompetitiveProductCompositionModel : IModel
    {
        ICompetitiveProductType CompetitiveProductType { get; }
        IFeedstockModel FeedstockModel { get; }
    }
}
