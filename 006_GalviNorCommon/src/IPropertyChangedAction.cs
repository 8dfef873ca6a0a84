/*
 * Declares an undoable action that records one property's name with its old and new values.
 */
using System.Linq.Expressions;

namespace GalviNor.Common
{
    public interface IPropertyChangedAction : IUndoRedoAction
    {
        #region Public properties
        object OldValue { get; set; }
        object NewValue { get; set; }
        string PropertyName { get; set; }
        #endregion Public properties
    }
}
