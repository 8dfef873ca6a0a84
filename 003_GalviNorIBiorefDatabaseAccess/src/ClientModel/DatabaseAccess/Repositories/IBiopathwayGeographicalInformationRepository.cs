/*
 * Finds the geographical information of one biopathway in one subdivision; the tests get null when
 * no row matches.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IBiopathwayGeographicalInformationRepository : IModelRepository<IBiopathwayGeographicalInformation>
    {
        IBiopathwayGeographicalInformation GetBy(int biopathwayModelId, int countrySubdivisionId);
    }
}
