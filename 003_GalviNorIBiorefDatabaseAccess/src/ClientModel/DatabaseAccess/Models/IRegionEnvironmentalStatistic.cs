/*
 * Environmental statistics of one region, pointing to its drainage region.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IRegionEnvironmentalStatistic : IModel
    {
        IRegion Region { get; }
        IDrainageRegion DrainageRegion { get; }
    }
}
