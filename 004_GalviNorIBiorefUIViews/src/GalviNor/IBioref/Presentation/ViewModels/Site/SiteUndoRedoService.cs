using GalviNor.Common;

namespace GalviNor.IBioref.Presentation.ViewModels.Site
{
    /// <summary>
    /// Undo/redo history of one site. It adds nothing before or after an undo or redo.
    /// </summary>
    public class SiteUndoRedoService : UndoRedoService
    {
        protected override void PreUndo()
        {
        }

        protected override void PostUndo(IUndoRedoItem undoItem)
        {
        }

        protected override void PreRedo()
        {
        }

        protected override void PostRedo(IUndoRedoItem redoItem)
        {
        }
    }
}
