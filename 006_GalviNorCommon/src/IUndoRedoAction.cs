/*
 * Declares a reversible action tied to an IObjectBase, with Undo, Redo and a read-only flag that
 * marks whether it came from the UI.
 */
namespace GalviNor.Common
{
    public interface IUndoRedoAction
    {
        #region Properties
        IObjectBase ObjectBase { get; set; }
        bool IsFromUI { get; }
        #endregion Properties

        #region Public methods
        void Undo();
        void Redo();
        #endregion Public methods
    }
}
