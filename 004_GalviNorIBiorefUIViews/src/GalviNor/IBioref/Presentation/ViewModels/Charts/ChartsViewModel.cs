using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Charts
{
    /// <summary>
    /// A chart of the charts dashboard; each kind of chart has its own template.
    /// </summary>
    public abstract class ChartsViewModel : CustomViewModelBase
    {
    }
}
