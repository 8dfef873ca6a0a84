using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DomainObjects;

namespace GalviNor.IBioref.Presentation.ViewModels.Components
{
    /// <summary>
    /// Stands where a site has no such product.
    /// </summary>
    public class NullProductViewModel : CustomViewModelBase, IProduct
    {
    }
}
