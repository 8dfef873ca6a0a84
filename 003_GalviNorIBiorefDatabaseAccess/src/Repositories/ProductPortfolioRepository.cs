/*
 * Queries ProductPortfolio rows for a UtilityAndMillAndTechnologyType id and a ProductType id,
 * split by IsDefaultCompetitiveProduct or narrowed to one competitive product type. The set comes
 * from the inherited _BiorefDbContext, which ModelRepository.SaveChanges commits.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Collections.Generic;
using System.Linq;

using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class ProductPortfolioRepository: ModelRepository<ProductPortfolio, IClientModels.IProductPortfolio>, IProductPortfolioRepository
    {
        readonly private System.Data.Entity.DbSet<ProductPortfolio> _DbModelCollection;

        public ProductPortfolioRepository()
        {
            var context = _BiorefDbContext;
            _DbModelCollection = context.Set<ProductPortfolio>();
        }

        public IProductPortfolio GetProductPortfolioForDefaultCompetitiveProductType(int utilityAndMillAndTechnologyTypeId, int productTypeId)
        {
            // Returns null when no default row exists; if several rows for the pair are flagged
            // default, an unordered first one is returned.
            return _DbModelCollection.FirstOrDefault(pp => pp.UtilityAndMillAndTechnologyTypeId == utilityAndMillAndTechnologyTypeId && pp.ProductTypeId == productTypeId && pp.IsDefaultCompetitiveProduct);
        }

        public IEnumerable<IProductPortfolio> GetProductPortfoliosForNonDefaultCompetitiveProductType(int utilityAndMillAndTechnologyTypeId, int productTypeId)
        {
            // Nothing runs here: the query goes to the database each time the caller enumerates
            // the result.
            return _DbModelCollection.Where(pp => pp.UtilityAndMillAndTechnologyTypeId == utilityAndMillAndTechnologyTypeId && pp.ProductTypeId == productTypeId && !pp.IsDefaultCompetitiveProduct);
        }

        public IProductPortfolio GetProductPortfolio(int utilityAndMillAndTechnologyTypeId, int productTypeId, int competitiveProductTypeId)
        {
            // IsDefaultCompetitiveProduct is not tested, so this also finds the default row when
            // its competitive product type id is given.
            return _DbModelCollection.FirstOrDefault(pp =>
                pp.UtilityAndMillAndTechnologyTypeId == utilityAndMillAndTechnologyTypeId
                && pp.ProductTypeId == productTypeId
                && pp.CompetitiveProductTypeId == competitiveProductTypeId
            );
        }
    }
}
