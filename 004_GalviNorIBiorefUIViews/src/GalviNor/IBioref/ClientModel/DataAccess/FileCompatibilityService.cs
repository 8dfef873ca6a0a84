using System.Xml;
using GalviNor.Common.Compatibility;

namespace GalviNor.IBioref.ClientModel.DataAccess
{
    /// <summary>
    /// Brings a saved .brf file up to the program's version through the program's change list
    /// (Changes.txt beside this file, shipped inside the program). That list has no custom step and
    /// asks for no default value, so neither adds anything to the file.
    /// </summary>
    public class FileCompatibilityService : CompatibilityService
    {
        public const string ChangesResourceName = "GalviNor.IBioref.ClientModel.DataAccess.Changes.txt";

        protected override void CustomConvert(XmlDocument xmlDoc, string[] parameters)
        {
        }

        protected override string GetDefaultValue(string element, string property)
        {
            return string.Empty;
        }
    }
}
