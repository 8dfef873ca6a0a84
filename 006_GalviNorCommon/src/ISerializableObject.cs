/*
 * Declares an XML round trip: Serialize to an XElement, and Deserialize from one with a version
 * string.
 */
using System.Xml.Linq;

namespace GalviNor.Common
{
    public interface ISerializableObject
    {
        #region Public methods
        XElement Serialize();
        void Deserialize(XElement info, string version);
        #endregion Public methods
    }
}
