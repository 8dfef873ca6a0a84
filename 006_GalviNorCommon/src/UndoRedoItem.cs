using System.Collections.Generic;

namespace GalviNor.Common
{
    /// <summary>
    /// One undo step: the actions of a group, in the order they were added.
    /// </summary>
    public class UndoRedoItem : List<IUndoRedoAction>, IUndoRedoItem
    {
        #region Properties
        public bool ReverseUndoList { get; set; }
        public bool ReverseRedoList { get; set; }
        public bool SortPropertyChangedAction { get; set; }
        #endregion Properties
    }
}
