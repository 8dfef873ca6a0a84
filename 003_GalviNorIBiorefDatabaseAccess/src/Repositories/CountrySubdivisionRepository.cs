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
        private DbSet<CountrySubdivision> _DbModelCollection;

        public CountrySubdivisionRepository()
        {
            _DbModelCollection = _BiorefDbContext.Set<CountrySubdivision>();
        }
         
        /// <summary>
        /// "new" hides the base method instead of overriding it. The class lists the repository
        /// interface again, so a foreach over the interface type gets this version too; only the
        /// non-generic IEnumerable.GetEnumerator calls the base version.
        /// </summary>
        new public IEnumerator<ICountrySubdivision> GetEnumerator()
        {
            // Include fetches the coordinates in the same query, so borders are available without
            // lazy loading.
            return _DbModelCollection.Include(x=>x.CountrySubdivisionBorderCoordinates).ToList().Cast<ICountrySubdivision>().GetEnumerator();
        }
    }
}
