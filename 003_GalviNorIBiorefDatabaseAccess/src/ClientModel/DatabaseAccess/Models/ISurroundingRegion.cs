/*
 * One neighbour link, meaning that BaseRegion lists Region among its surrounding regions.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ISurroundingRegion : IModel
    {
        IRegion BaseRegion { get; }
        IRegion Region { get; }
    }
}
