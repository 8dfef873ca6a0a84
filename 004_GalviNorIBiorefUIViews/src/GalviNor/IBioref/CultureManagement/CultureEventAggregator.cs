using System;
using System.Collections.Generic;

namespace GalviNor.IBioref.CultureManagement
{
    /// <summary>
    /// Delivers the culture events to the listeners added for each event type, in the order they
    /// were added.
    /// </summary>
    public static class CultureEventAggregator
    {
        private static readonly Dictionary<Type, List<Action<object>>> _Listeners = new Dictionary<Type, List<Action<object>>>();

        /// <summary>
        /// True from the start event until the end event, while the culture is changing.
        /// </summary>
        public static bool IsChangingCulture { get; private set; }

        public static void AddListener<TEvent>(Action<object> listener)
        {
            if (!_Listeners.TryGetValue(typeof(TEvent), out var listeners))
            {
                _Listeners[typeof(TEvent)] = listeners = new List<Action<object>>();
            }

            listeners.Add(listener);
        }

        public static void RemoveListener<TEvent>(Action<object> listener)
        {
            if (_Listeners.TryGetValue(typeof(TEvent), out var listeners))
            {
                listeners.Remove(listener);
            }
        }

        public static void Publish<TEvent>(TEvent culturalEvent)
        {
            if (culturalEvent is CultureChangedStartEvent)
            {
                IsChangingCulture = true;
            }

            try
            {
                // A copy, so a listener may remove itself while the event is delivered.
                if (_Listeners.TryGetValue(typeof(TEvent), out var listeners))
                {
                    foreach (var listener in listeners.ToArray())
                    {
                        listener(culturalEvent);
                    }
                }
            }
            finally
            {
                if (culturalEvent is CultureChangedEndEvent)
                {
                    IsChangingCulture = false;
                }
            }
        }
    }
}
