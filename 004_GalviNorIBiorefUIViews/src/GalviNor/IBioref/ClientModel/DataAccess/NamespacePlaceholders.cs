// Namespaces that PostInstallationInitializer imports with a using directive and uses nothing
// from. A namespace exists only once it holds a type, so each gets one empty internal placeholder
// type.

namespace GalviNor.IBioref.ClientModel.DataAccess.ModelData.XMLData.Equipment
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.DataAccess.Services.XMLDataServices
{
    internal static class NamespacePlaceholder
    {
    }
}
