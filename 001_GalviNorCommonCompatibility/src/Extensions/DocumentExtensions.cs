/*
 * Converts between XmlDocument and XDocument by streaming one through a reader into a new document
 * of the other kind.
 */
using System.Xml;
using System.Xml.Linq;

namespace GalviNor.Common.Compatibility.Extensions
{
    public static class DocumentExtensions
    {
        public static XmlDocument ToXmlDocument(this XDocument xDocument)
        {
            var xmlDocument = new XmlDocument();
            using (var xmlReader = xDocument.CreateReader())
            {
                xmlDocument.Load(xmlReader);
            }
            return xmlDocument;
        }

        public static XDocument ToXDocument(this XmlDocument xmlDocument)
        {
            using (var nodeReader = new XmlNodeReader(xmlDocument))
            {
                // Moving to content skips the XML declaration and any leading comments, so they
                // are not loaded into the result.
                nodeReader.MoveToContent();
                return XDocument.Load(nodeReader);
            }
        }
    }
}
