/*
 * A subdivision of a region, with optional coordinates and a zoom level.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IRegionSubdivision : IModel
    {
        double? Latitude { get; }
        double? Longitude { get; }
        int Zoom { get; }
        IRegion Region { get; }
    }
}
