/*
 * Ties a competitive product type to a product type and to a UtilityAndMillAndTechnologyType.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IProductPortfolio : IModel
    {
        ICompetitiveProductType CompetitiveProductType { get; }
        IProductType ProductType { get; }
        IUtilityAndMillAndTechnologyType UtilityAndMillAndTechnologyType { get; }
    }
}
