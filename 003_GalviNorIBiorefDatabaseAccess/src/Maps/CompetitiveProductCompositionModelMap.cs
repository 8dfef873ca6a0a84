/*
 * Links each composition row through FeedstockId to one required feedstock model, and to one
 * required competitive product type, which lists it in its CompositionModels collection.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class CompetitiveProductCompositionModelMap : ModelMap<CompetitiveProductCompositionModel>
  {
    public CompetitiveProductCompositionModelMap()
    {
      // Set relationships.
      HasRequired(c => c.CompetitiveProductType).WithMany(m => m.CompositionModels).HasForeignKey(c => c.CompetitiveProductTypeId);
      HasRequired(c => c.FeedstockModel).WithMany().HasForeignKey(c => c.FeedstockId);
    }
  }
}
