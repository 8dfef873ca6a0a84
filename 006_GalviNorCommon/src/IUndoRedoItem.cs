/*
 * Declares one undo batch: an ordered list of actions, with flags for reversing the order on undo
 * or on redo and for running property changes first, plus sorting by a comparer.
 */
using System.Collections.Generic;

namespace GalviNor.Common
{
    public interface IUndoRedoItem : IList<IUndoRedoAction>
    {
        #region Properties
        bool ReverseUndoList { get; set; }
        bool ReverseRedoList { get; set; }
        bool SortPropertyChangedAction { get; set; }
        #endregion Properties
        #region methods
        void Sort(IComparer<IUndoRedoAction> comparer);
        #endregion
    }
}
