/*
 * Requires every product portfolio entry to point at one competitive product type, one product
 * type and one utility, mill and technology type, each by its own Id property.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class ProductPortfolioMap : ModelMap<ProductPortfolio>
  {
    public ProductPortfolioMap()
    {
      // Set relationships
      HasRequired(pp => pp.CompetitiveProductType).WithMany().HasForeignKey(pp => pp.CompetitiveProductTypeId);
      HasRequired(pp => pp.ProductType).WithMany().HasForeignKey(pp => pp.ProductTypeId);
      HasRequired(pp => pp.UtilityAndMillAndTechnologyType).WithMany().HasForeignKey(pp => pp.UtilityAndMillAndTechnologyTypeId);
    }
  }
}
