using GalviNor.Common;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Site
{
    /// <summary>
    /// View model of a site, with its own undo/redo history.
    /// </summary>
    public class SiteViewModel : CustomViewModelBase
    {
        public IUndoRedoService UndoRedoService { get; } = new SiteUndoRedoService();

        /// <summary>
        /// Clears the site's undo and redo history.
        /// </summary>
        public void ResetUndoRedo()
        {
            UndoRedoService.Reset();
        }
    }
}
