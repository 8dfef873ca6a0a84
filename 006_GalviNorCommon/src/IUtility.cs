namespace GalviNor.Common
{
    /// <summary>
    /// Marker interface (no members); IDataCacheService carries it.
    /// </summary>
    public interface IUtility
    {
    }
}
