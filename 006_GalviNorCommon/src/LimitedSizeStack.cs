/*
 * A bounded stack kept in a linked list whose head is the top. Push adds at the head and trims the
 * tail, so both ends change in constant time.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace GalviNor.Common
{
    /// <summary>
    /// A last-in first-out stack holding at most maxItems items: a push past the limit drops the
    /// oldest item. Enumerates from the top, like Stack.
    /// </summary>
    public class LimitedSizeStack<T> : IEnumerable<T>
    {
        #region Private fields
        /// <summary>
        /// The head is the newest item and the tail the oldest; enumeration walks from head to
        /// tail.
        /// </summary>
        private readonly LinkedList<T> _Items = new LinkedList<T>();
        private readonly int _MaxItems;
        #endregion Private fields

        #region Public properties
        public int Count => _Items.Count;
        #endregion Public properties

        #region Constructors
        /// <summary>
        /// With maxItems 0 or less, each pushed item is removed right after it is added, so the
        /// stack stays empty.
        /// </summary>
        public LimitedSizeStack(int maxItems)
        {
            _MaxItems = maxItems;
        }
        #endregion Constructors

        #region Public methods
        public void Push(T item)
        {
            _Items.AddFirst(item);
            // Example: with maxItems 2, pushing a, b, c gives c, b, a, then a is removed, leaving
            // c, b.
            if (_Items.Count > _MaxItems)
                _Items.RemoveLast();
        }

        public T Pop()
        {
            // Throws the same exception type as Stack<T>.Pop on an empty stack.
            if (_Items.Count == 0)
                throw new InvalidOperationException("Stack empty.");
            T item = _Items.First.Value;
            _Items.RemoveFirst();
            return item;
        }

        public void Clear()
        {
            _Items.Clear();
        }

        public IEnumerator<T> GetEnumerator()
        {
            // This is the LinkedList enumerator, so pushing or popping during enumeration makes
            // its next move throw.
            return _Items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
        #endregion Public methods
    }
}
