/*
 * Repository for CompetitiveProductType rows; enumeration and EnumKey lookup are inherited from
 * EnumLinkedModelRepository.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class CompetitiveProductTypeRepository : EnumLinkedModelRepository<CompetitiveProductType, ICompetitiveProductType>, ICompetitiveProductTypeRepository
    {
        readonly private System.Data.Entity.DbSet<CompetitiveProductType> _DbModelCollection;

        public CompetitiveProductTypeRepository()
        {
            // Creates a second context separate from the inherited _BiorefDbContext, so entities
            // read from this set are not tracked by the context that SaveChanges uses.
            var context = new BiorefDbContext();
            _DbModelCollection = context.Set<CompetitiveProductType>();
        }
    }
}
