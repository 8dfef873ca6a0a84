/*
 * Repository for Country rows; the empty constructor runs the base constructor, so enumeration,
 * Count and SaveChanges come unchanged from ModelRepository.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Models;

using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    public class CountryRepository : ModelRepository<Country, IClientModels.ICountry>, ICountryRepository
    {
        public CountryRepository()
        {
        }
    }
}
