/*
 * Repository for BiopathwayOptionModel rows; enumeration and EnumKey lookup are inherited from
 * EnumLinkedModelRepository.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class BiopathwayOptionModelRepository : EnumLinkedModelRepository<BiopathwayOptionModel, IBiopathwayOptionModel>, IBiopathwayOptionModelRepository
    {
        readonly private System.Data.Entity.DbSet<BiopathwayOptionModel> _DbModelCollection;

        public BiopathwayOptionModelRepository()
        { 
            // Creates a second context that is separate from the inherited _BiorefDbContext, so
            // entities read from this set are tracked there and not by the context that
            // SaveChanges commits.
            var context = new BiorefDbContext();
            _DbModelCollection = context.Set<BiopathwayOptionModel>(); 
        }    
    }
}
