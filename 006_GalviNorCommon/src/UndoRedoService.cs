/*
 * Keeps undo and redo stacks of action batches, each stack created with maxStackItems as its size,
 * and replays those batches. An action from the UI opens a new batch, pushes it onto the undo
 * stack at once and empties the redo stack. Later actions join that open batch, and a property
 * change to an object and property that the batch already records only updates the recorded new
 * value. Undo pops a batch, runs its actions in the configured order and moves the batch to the
 * redo stack, and Redo does the reverse. Subclasses hook in through the Pre and Post methods and
 * the stack-cleared callbacks.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalviNor.Common
{
    public abstract class UndoRedoService : IUndoRedoService
    {
        #region Protected methods
        /// <summary>
        /// Called after UndoRedoAvailability is set to false and before the batch is popped.
        /// </summary>
        protected abstract void PreUndo();
        /// <summary>
        /// Receives the batch after it is on the redo stack, before UndoRedoAvailability is set
        /// back to true.
        /// </summary>
        protected abstract void PostUndo(IUndoRedoItem undoItem);

        /// <summary>
        /// Called after UndoRedoAvailability is set to false and before the batch is popped.
        /// </summary>
        protected abstract void PreRedo();
        /// <summary>
        /// Receives the batch after it is back on the undo stack, before UndoRedoAvailability is
        /// set back to true.
        /// </summary>
        protected abstract void PostRedo(IUndoRedoItem redoItem);
        #endregion Protected methods

        #region Public properties
        /// <summary>
        /// Starts false, so CanUndo and CanRedo return false until something sets it to true. Undo
        /// and Redo clear it while they replay, so a call made in the middle of a replay is
        /// skipped. If an action throws, the flag stays false.
        /// </summary>
        public virtual bool UndoRedoAvailability { get; set; }
        #endregion Public properties

        #region Internal fields
        /// <summary>
        /// Each stack has its own lock, so a step that moves a batch from one stack to the other
        /// takes the two locks one after the other, never nested.
        /// </summary>
        internal readonly object _UndoLock = new object();
        internal readonly object _RedoLock = new object();

        /// <summary>
        /// The top of this stack can be the batch that is still open, because
        /// CreateCurrentUndoRedoItem pushes a batch when it opens it.
        /// </summary>
        internal readonly LimitedSizeStack<IUndoRedoItem> _UndoItems;
        internal readonly LimitedSizeStack<IUndoRedoItem> _RedoItems;
        #endregion Internal fields

        #region Internal fields
        internal readonly object _CurrentUndoRedoItemLock = new object();
        /// <summary>
        /// The batch that AddAction appends to. It is null before the first UI action and after
        /// Reset, and while it is null all actions are dropped.
        /// </summary>
        internal IUndoRedoItem _CurrentUndoRedoItem;
        #endregion Internal fields

        #region Constructors
        /// <summary>
        /// Both stacks get the same size, 50 unless a subclass passes another value.
        /// </summary>
        protected UndoRedoService(int maxStackItems = 50)
        {
            _UndoItems = new LimitedSizeStack<IUndoRedoItem>(maxStackItems);
            _RedoItems = new LimitedSizeStack<IUndoRedoItem>(maxStackItems);
        }
        #endregion Constructors

        #region Public methods
        public virtual bool CanUndo()
        {
            return _UndoItems.Count > 0 && UndoRedoAvailability;
        }

        public virtual bool CanRedo()
        {
            return _RedoItems.Count > 0 && UndoRedoAvailability;
        }

        public void Undo()
        {
            if (!CanUndo())
                return;
            UndoRedoAvailability = false;
            PreUndo();
            IUndoRedoItem undoItem;
            lock (_UndoLock)
            {
                undoItem = _UndoItems.Pop();
            }
            // ToList takes a snapshot, so the actions run over a separate list instead of the
            // batch itself. Reverse here is the LINQ one, so actions added as A, B, C are undone
            // as C, B, A.
            var actions = undoItem.ReverseUndoList ? undoItem.Reverse().ToList() : undoItem.ToList();

            // Property-change actions run first, then all the others, each group keeping the order
            // chosen above. For example, reversed [C prop, B other, A prop] runs as C, A, B.
            if (undoItem.SortPropertyChangedAction)
            {
                foreach (var action in actions.Where(a => a is IPropertyChangedAction))
                    action.Undo();

                foreach (var action in actions.Where(a => !(a is IPropertyChangedAction)))
                    action.Undo();
            }
            else
            {
                foreach (var action in actions)
                    action.Undo();
            }

            // The batch moves to the redo stack only after every one of its actions has run.
            lock (_RedoLock)
            {
                _RedoItems.Push(undoItem);
            }
            PostUndo(undoItem);
            UndoRedoAvailability = true;
        }

        public void Redo()
        {
            if (!CanRedo())
                return;
            UndoRedoAvailability = false;
            PreRedo();
            IUndoRedoItem redoItem;
            lock (_RedoLock)
            {
                redoItem = _RedoItems.Pop();
            }
            // Redo never runs property changes first. ReverseRedoList defaults to false, so
            // actions are normally redone in the order they were added.
            foreach (var action in redoItem.ReverseRedoList ? redoItem.Reverse().ToList() : redoItem.ToList())
            {
                action.Redo();
            }
            lock (_UndoLock)
            {
                _UndoItems.Push(redoItem);
            }
            PostRedo(redoItem);
            UndoRedoAvailability = true;
        }

        public virtual void AddAction(IUndoRedoAction action, bool reverseUndoList = true, bool reverseRedoList = false, bool sortPropertyChangedAction = true)
        {
            // Every UI action opens a batch of its own, and any non-UI actions that follow join
            // that batch until the next UI action arrives.
            if (action.IsFromUI)
            {
                CreateCurrentUndoRedoItem(reverseUndoList, reverseRedoList, sortPropertyChangedAction);
                lock (_RedoLock)
                {
                    // The snapshot is taken before clearing, so OnRedoItemsCleared receives the
                    // batches being thrown away.
                    var undoList = _RedoItems.ToList();
                    _RedoItems.Clear();
                    OnRedoItemsCleared(undoList);
                }
            }
            lock (_CurrentUndoRedoItemLock)
            {
                {
                    // With no open batch, which is the case before any UI action or after Reset,
                    // the action is dropped.
                    if (_CurrentUndoRedoItem == null)
                        return;
                    // Merges repeated changes. Name "a" to "b" then "b" to "c" in one batch leaves
                    // a single action with OldValue "a" and NewValue "c", so Undo goes straight
                    // back to "a". Both actions need a non-null ObjectBase.
                    if (action is IPropertyChangedAction propertyChangedAction)
                    {
                        List<IUndoRedoAction> actions;
                        lock (_CurrentUndoRedoItemLock)
                        {
                            actions = _CurrentUndoRedoItem.ToList();
                        }

                        foreach (var a in actions.OfType<IPropertyChangedAction>())
                        {
                            if (a.ObjectBase.Id.Equals(propertyChangedAction.ObjectBase.Id) && a.PropertyName.Equals(propertyChangedAction.PropertyName))
                            {
                                a.NewValue = propertyChangedAction.NewValue;
                                return;
                            }
                        }
                    }
                    _CurrentUndoRedoItem.Add(action);
                }
            }
        }

        /// <summary>
        /// Drops the open batch and empties both stacks; each callback gets a list of the batches
        /// that were removed. UndoRedoAvailability is left as it is.
        /// </summary>
        public virtual void Reset()
        {
            lock (_CurrentUndoRedoItemLock)
            {
                _CurrentUndoRedoItem = null;
            }
            lock (_UndoLock)
            {
                var undoList = _UndoItems.ToList();
                _UndoItems.Clear();
                OnUndoItemsCleared(undoList);
            }
            lock (_RedoLock)
            {
                List<IUndoRedoItem> undoList = _RedoItems.ToList();
                _RedoItems.Clear();
                OnRedoItemsCleared(undoList);
            }
        }
        /// <summary>
        /// This hook does nothing by default and is called while the undo lock is held.
        /// </summary>
        protected virtual void OnUndoItemsCleared(List<IUndoRedoItem> undoItems)
        {
        }
        /// <summary>
        /// This hook does nothing by default and is called while the redo lock is held.
        /// </summary>
        protected virtual void OnRedoItemsCleared(List<IUndoRedoItem> redoItems)
        {
        }
        #endregion Public methods

        #region Protected methods
        /// <summary>
        /// Because the new batch is pushed straight away, CanUndo turns true as soon as a UI action
        /// arrives, and an undo can pop the batch while it is still being filled.
        /// </summary>
        protected virtual void CreateCurrentUndoRedoItem(bool reverseUndoList = true, bool reverseRedoList = false, bool sortPropertyChangedAction = true)
        {
            lock (_CurrentUndoRedoItemLock)
            {
                _CurrentUndoRedoItem = new UndoRedoItem { ReverseUndoList = reverseUndoList, ReverseRedoList = reverseRedoList, SortPropertyChangedAction = sortPropertyChangedAction };
            }
            lock (_UndoLock)
            {
                _UndoItems.Push(_CurrentUndoRedoItem);
            }
        }
        #endregion Protected methods
    }
}
