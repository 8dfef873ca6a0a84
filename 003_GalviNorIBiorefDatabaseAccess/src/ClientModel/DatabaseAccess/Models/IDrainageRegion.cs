/*
 * A drainage region, referenced from region environmental statistics.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IDrainageRegion : IModel
    {
    }
}
