/*
 * Looks up product portfolios by technology type and product type. It returns either the single
 * portfolio for the default competitive product type, all the others, or the one for a given
 * competitive product type.
 */
using System.Collections.Generic;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IProductPortfolioRepository : IModelRepository<IProductPortfolio>
    {
        IProductPortfolio GetProductPortfolioForDefaultCompetitiveProductType(int utilityAndMillAndTechnologyTypeId, int productTypeId);

        IEnumerable<IProductPortfolio> GetProductPortfoliosForNonDefaultCompetitiveProductType(int utilityAndMillAndTechnologyTypeId, int productTypeId);

        IProductPortfolio GetProductPortfolio(int utilityAndMillAndTechnologyTypeId, int productTypeId, int competitiveProductTypeId);
    }
}
