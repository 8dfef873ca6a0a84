// Namespaces that some views import with a using directive and use nothing from. A namespace
// exists only once it holds a type, so each gets one empty internal placeholder type.

namespace GalviNor.IBioref.UI.Editor.FormulaEngine
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.Utils
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.Export
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.Messages
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.MessageActions
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.Converters
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.HydrothermalLiquefaction
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.ViewModels.FlowSheet.Nodes.Pyrolysis
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.ViewModels.Flowsheet.Nodes.Gasification
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.ViewModels.Flowsheet.Nodes.HydrothermalLiquefaction
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace GalviNor.IBioref.UI.Views.Flowsheet.UserControls
{
    internal static class NamespacePlaceholder
    {
    }
}
