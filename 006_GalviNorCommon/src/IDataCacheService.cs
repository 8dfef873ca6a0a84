/*
 * Declares a string-keyed object cache with a clear timeout, item add and lookup, full clearing,
 * and removal of keys that contain a given text.
 */
namespace GalviNor.Common
{
    public interface IDataCacheService : IService, IUtility
    {
        #region Public properties
        int ClearCacheTimeout { get; set; }
        #endregion Public properties

        #region Public methods
        object GetCacheItem(string key);
        void AddCacheItem(string key, object value);
        void Clear();
        void RemoveKeysContaining(string value);
        #endregion Public methods
    }
}
