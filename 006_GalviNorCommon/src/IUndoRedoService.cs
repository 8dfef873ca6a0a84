namespace GalviNor.Common
{
    /// <summary>
    /// Undo - Redo service.
    /// 
    /// Handles undos and redos and group undos, which can be done later.
    /// A group undo or standard undo are both a batch of IUndoRedoActions,
    /// which can be executed as one Undo or Redo.
    /// New undo - redo actions can only be placed if there is a 
    /// current undo - redo batch.
    /// This prevents any items from being added to the undo stack
    /// if that action was not user generated, an example of this, 
    /// would be a newly created object, or restoring a previous save to the undos.
    /// </summary> 
    public interface IUndoRedoService
    {
        #region Public properties
        /// <summary>
        /// While false, CanUndo and CanRedo report false and Undo and Redo do nothing.
        /// UndoRedoService also clears it during each replay.
        /// </summary>
        bool UndoRedoAvailability { get; set; }
        #endregion Public properties
        #region Public methods
        /// <summary>
        /// UndoRedoService returns true only when the undo stack holds an item and
        /// UndoRedoAvailability is true.
        /// </summary>
        bool CanUndo();
        bool CanRedo();

        // Applies the next undo/redo
        void Undo();
        /// <summary>
        /// Redo history is cleared by every UI-originated AddAction and by Reset, so Redo only
        /// follows an Undo with no new UI edit in between.
        /// </summary>
        void Redo();

        // Adds an action to the current Undo stack. reverseUndoList - if to reverse on undo, reverseRedoList - if to reverse on Redo
        void AddAction(IUndoRedoAction action, bool reverseUndoList = true, bool reverseRedoList = false, bool sortPropertyChangedAction = true);

        // Clears out the undo and redo's from memory.
        void Reset();
        #endregion Public methods
    }
}
