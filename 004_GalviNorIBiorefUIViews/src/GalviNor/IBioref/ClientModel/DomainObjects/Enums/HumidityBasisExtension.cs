using GalviNor.IBioref.CultureManagement;

namespace GalviNor.IBioref.ClientModel.DomainObjects.Enums
{
    public static class HumidityBasisExtension
    {
        /// <summary>
        /// Localized name of the basis, read from the GenericResource key "HumidityBasis_" followed
        /// by the enum name, e.g. "HumidityBasis_WetTest".
        /// </summary>
        public static string GetDisplayName(this HumidityBasis humidityBasis)
        {
            return ResourceManagerService.GetResourceString("GenericResource", "HumidityBasis_" + humidityBasis);
        }
    }
}
