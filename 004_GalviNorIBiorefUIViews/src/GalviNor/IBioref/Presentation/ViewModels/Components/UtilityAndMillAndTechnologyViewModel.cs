/*
 * Empty view model deriving from CustomViewModelBase, with no members of its own.
 */
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components
{
    public class UtilityAndMillAndTechnologyViewModel : CustomViewModelBase
    {
    }
}
