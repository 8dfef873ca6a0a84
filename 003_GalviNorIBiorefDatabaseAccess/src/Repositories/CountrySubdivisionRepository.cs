using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    /// <summary>
    /// Subdivisions are loaded together with their border coordinates.
    /// </summary>
    public class CountrySubdivisionRepository: ModelRepository<CountrySubdivision, IClientModels.ICountrySubdivision>, ICountrySubdivisionRepository
    {
        readonly private BiorefDbContext _BiorefDbContext;
        private DbSet<CountrySubdivision> _DbModelCollection;

        public CountrySubdivisionRepository()
        {
            _BiorefDbContext = new BiorefDbContext();
            _DbModelCollection = _BiorefDbContext.Set<CountrySubdivision>();
        }
         
        /// <summary>
        /// "new" hides the base method instead of overriding it. The base IEnumerable.GetEnumerator
        /// calls the base version, so a foreach over the interface type gets no border coordinates.
        /// </summary>
        new public IEnumerator<ICountrySubdivision> GetEnumerator()
        {
            // Include fetches the coordinates in the same query, so borders are available without
            // lazy loading.
            return _DbModelCollection.Include(x=>x.CountrySubdivisionBorderCoordinates).ToList().Cast<ICountrySubdivision>().GetEnumerator();
        }
    }
}
