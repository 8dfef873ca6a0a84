/*
 * Tests UndoRedoService through a subclass with empty hooks. Actions added after a UI action form
 * one undo step, and undo runs property changes first, then the rest newest first. Redo replays a
 * group in the order it was added, a new UI action clears redo, and repeated changes to one
 * property merge. xUnit builds a new class instance for each test, so each test gets a fresh
 * service and log.
 */
using System;
using System.Collections.Generic;
using Xunit;

namespace GalviNor.Common.Tests
{
    public class UndoRedoServiceTests
    {
        // The subclass a caller hands in; its hooks do nothing here.
        private class TestUndoRedoService : UndoRedoService
        {
            /// <summary>
            /// Availability is switched on here; the last test shows that when it is off, CanUndo
            /// is false and Undo does nothing.
            /// </summary>
            public TestUndoRedoService(int maxStackItems = 50) : base(maxStackItems)
            {
                UndoRedoAvailability = true;
            }

            protected override void PreUndo() { }
            protected override void PostUndo(IUndoRedoItem undoItem) { }
            protected override void PreRedo() { }
            protected override void PostRedo(IUndoRedoItem redoItem) { }
        }

        /// <summary>
        /// A minimal ObjectBase holding the value that property changes act on; Clone makes a
        /// shallow copy.
        /// </summary>
        private class Item : ObjectBase
        {
            public object Value { get; set; }
            public override object Clone() => MemberwiseClone();
        }

        // Writes "undo name" or "redo name" to a shared log.
        private class Action : IUndoRedoAction
        {
            private readonly string _Name;
            private readonly List<string> _Log;

            public Action(string name, List<string> log, bool isFromUI = false)
            {
                _Name = name;
                _Log = log;
                IsFromUI = isFromUI;
            }

            /// <summary>
            /// Each plain action gets its own new Item, so no two plain actions share an object.
            /// </summary>
            public IObjectBase ObjectBase { get; set; } = new Item();
            public bool IsFromUI { get; }
            public void Undo() => _Log.Add("undo " + _Name);
            public void Redo() => _Log.Add("redo " + _Name);
        }

        // Sets the item's Value back to OldValue on undo, forward to NewValue on redo.
        private class PropertyChangedAction : Action, IPropertyChangedAction
        {
            public PropertyChangedAction(string name, List<string> log, Item item, object oldValue, object newValue) : base(name, log)
            {
                ObjectBase = item;
                PropertyName = nameof(Item.Value);
                OldValue = oldValue;
                NewValue = newValue;
            }

            public object OldValue { get; set; }
            public object NewValue { get; set; }
            public string PropertyName { get; set; }
            /// <summary>
            /// These are explicit interface implementations, so a call through IUndoRedoAction both
            /// logs and sets the value. A call to Undo on the class type only logs.
            /// </summary>
            void IUndoRedoAction.Undo() { Undo(); ((Item)ObjectBase).Value = OldValue; }
            void IUndoRedoAction.Redo() { Redo(); ((Item)ObjectBase).Value = NewValue; }
        }

        /// <summary>
        /// The actions write to this shared log; the assertions read the order of undo and redo
        /// from it.
        /// </summary>
        private readonly List<string> _Log = new List<string>();
        private readonly TestUndoRedoService _Service = new TestUndoRedoService();

        [Fact]
        public void UIAction_OpensGroup_UndoneAsOneStep_PropertyChangesFirst_ThenLastAddedFirst()
        {
            // This action is added before any UI action, so it joins no group, and the log shows
            // it is never undone.
            _Service.AddAction(new Action("dropped", _Log));
            _Service.AddAction(new Action("a", _Log, isFromUI: true));
            _Service.AddAction(new Action("b", _Log));
            _Service.AddAction(new PropertyChangedAction("p", _Log, new Item(), 1, 2));
            _Service.AddAction(new Action("c", _Log));

            // One Undo undoes the whole group opened by "a": the property change "p" goes first,
            // then "c", "b" and "a", newest first. CanUndo is false afterwards, so "dropped" left
            // no step.
            _Service.Undo();

            Assert.Equal(new[] { "undo p", "undo c", "undo b", "undo a" }, _Log);
            Assert.False(_Service.CanUndo());
        }

        [Fact]
        public void Redo_ReplaysTheUndoneGroupInAddedOrder()
        {
            _Service.AddAction(new Action("a", _Log, isFromUI: true));
            _Service.AddAction(new Action("b", _Log));
            _Service.Undo();
            _Log.Clear();

            // Redo replays the group in the order it was added and puts it back on the undo side.
            _Service.Redo();

            Assert.Equal(new[] { "redo a", "redo b" }, _Log);
            Assert.False(_Service.CanRedo());
            Assert.True(_Service.CanUndo());
        }

        [Fact]
        public void NewUIAction_ClearsRedo()
        {
            _Service.AddAction(new Action("a", _Log, isFromUI: true));
            _Service.Undo();
            Assert.True(_Service.CanRedo());

            // A new UI action opens a new group and empties the redo side.
            _Service.AddAction(new Action("b", _Log, isFromUI: true));

            Assert.False(_Service.CanRedo());
        }

        [Fact]
        public void RepeatedPropertyChange_MergesIntoOne_UndoRestoresTheFirstOldValue()
        {
            var item = new Item { Value = 3 };
            _Service.AddAction(new Action("a", _Log, isFromUI: true));
            _Service.AddAction(new PropertyChangedAction("p1", _Log, item, 1, 2));
            // p2 changes the same property of the same item as p1. The log shows only "undo p1",
            // and the value returns to 1, the first old value, not 2.
            _Service.AddAction(new PropertyChangedAction("p2", _Log, item, 2, 3));

            _Service.Undo();

            Assert.Equal(1, item.Value);
            Assert.Equal(new[] { "undo p1", "undo a" }, _Log);
        }

        [Fact]
        public void PushPastTheStackLimit_DropsTheOldestGroup()
        {
            // With a limit of 2, pushing groups a, b and c drops a, so only c and b can be undone.
            var service = new TestUndoRedoService(maxStackItems: 2);
            foreach (string name in new[] { "a", "b", "c" })
                service.AddAction(new Action(name, _Log, isFromUI: true));

            while (service.CanUndo())
                service.Undo();

            Assert.Equal(new[] { "undo c", "undo b" }, _Log);
        }

        [Fact]
        public void Unavailable_NothingIsUndoneOrRedone()
        {
            _Service.AddAction(new Action("a", _Log, isFromUI: true));
            // Availability is switched off after the action is added, and nothing reaches the log.
            _Service.UndoRedoAvailability = false;

            Assert.False(_Service.CanUndo());
            _Service.Undo();

            Assert.Empty(_Log);
        }
    }
}
