// Stand-in for System.Windows.Interactivity (XAML triggers; no registry serves it), with only
// the types and members that part 004 uses: triggers attached to an element in XAML, an event
// trigger, and an action that runs a command.
using System.Collections.Specialized;
using System.Reflection;
using System.Windows.Input;
using System.Windows.Markup;

namespace System.Windows.Interactivity
{
    /// <summary>
    /// Holds the triggers attached to an element (Interaction.Triggers in XAML).
    /// </summary>
    public static class Interaction
    {
        private static readonly DependencyProperty TriggerListProperty =
            DependencyProperty.RegisterAttached("TriggerList", typeof(TriggerCollection), typeof(Interaction));

        public static TriggerCollection GetTriggers(DependencyObject dependencyObject)
        {
            var triggers = (TriggerCollection)dependencyObject.GetValue(TriggerListProperty);
            if (triggers == null)
            {
                triggers = new TriggerCollection(dependencyObject);
                // Held as a property value, the collection and its triggers see the element's
                // DataContext, so their bindings resolve.
                dependencyObject.SetValue(TriggerListProperty, triggers);
            }
            return triggers;
        }
    }

    /// <summary>
    /// Triggers of one element; each added trigger is attached to that element.
    /// </summary>
    public class TriggerCollection : FreezableCollection<TriggerBase>
    {
        private readonly DependencyObject _Owner;

        public TriggerCollection(DependencyObject owner)
        {
            _Owner = owner;
            ((INotifyCollectionChanged)this).CollectionChanged += HandleCollectionChanged;
        }

        private void HandleCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (e.NewItems == null) return;
            foreach (TriggerBase trigger in e.NewItems)
            {
                trigger.Attach(_Owner);
            }
        }
    }

    /// <summary>
    /// Runs its actions when it fires.
    /// </summary>
    [ContentProperty("Actions")]
    public abstract class TriggerBase : Freezable
    {
        private static readonly DependencyProperty ActionListProperty =
            DependencyProperty.Register("ActionList", typeof(FreezableCollection<TriggerAction>), typeof(TriggerBase));

        protected TriggerBase()
        {
            SetValue(ActionListProperty, new FreezableCollection<TriggerAction>());
        }

        public FreezableCollection<TriggerAction> Actions => (FreezableCollection<TriggerAction>)GetValue(ActionListProperty);

        public abstract void Attach(DependencyObject dependencyObject);

        protected void InvokeActions(object parameter)
        {
            foreach (var action in Actions)
            {
                action.Invoke(parameter);
            }
        }

        protected override Freezable CreateInstanceCore()
        {
            return (Freezable)Activator.CreateInstance(GetType(), true);
        }
    }

    /// <summary>
    /// Trigger attached to an object of type T.
    /// </summary>
    public abstract class TriggerBase<T> : TriggerBase
        where T : DependencyObject
    {
        protected T AssociatedObject { get; private set; }

        public override void Attach(DependencyObject dependencyObject)
        {
            AssociatedObject = (T)dependencyObject;
            OnAttached();
        }

        protected virtual void OnAttached()
        {
        }
    }

    /// <summary>
    /// Fires when the attached object raises the event named in EventName, with the event's
    /// arguments as parameter.
    /// </summary>
    public class EventTrigger : TriggerBase<DependencyObject>
    {
        private string _EventName;
        private bool _Hooked;

        public string EventName
        {
            get => _EventName;
            set
            {
                _EventName = value;
                Hook();
            }
        }

        protected override void OnAttached()
        {
            Hook();
        }

        private void Hook()
        {
            if (_Hooked || AssociatedObject == null || string.IsNullOrEmpty(_EventName)) return;

            var eventInfo = AssociatedObject.GetType().GetEvent(_EventName)
                ?? throw new ArgumentException("No event " + _EventName + " on " + AssociatedObject.GetType());
            var handler = typeof(EventTrigger).GetMethod(nameof(HandleEvent), BindingFlags.NonPublic | BindingFlags.Instance);
            eventInfo.AddEventHandler(AssociatedObject, Delegate.CreateDelegate(eventInfo.EventHandlerType, this, handler));
            _Hooked = true;
        }

        private void HandleEvent(object sender, EventArgs e)
        {
            InvokeActions(e);
        }
    }

    /// <summary>
    /// Something a trigger runs.
    /// </summary>
    public abstract class TriggerAction : Freezable
    {
        public abstract void Invoke(object parameter);

        protected override Freezable CreateInstanceCore()
        {
            return (Freezable)Activator.CreateInstance(GetType(), true);
        }
    }

    /// <summary>
    /// Runs Command with the trigger's parameter, when the command can run.
    /// </summary>
    public class InvokeCommandAction : TriggerAction
    {
        public static readonly DependencyProperty CommandProperty =
            DependencyProperty.Register(nameof(Command), typeof(ICommand), typeof(InvokeCommandAction));

        public ICommand Command
        {
            get => (ICommand)GetValue(CommandProperty);
            set => SetValue(CommandProperty, value);
        }

        public override void Invoke(object parameter)
        {
            if (Command != null && Command.CanExecute(parameter))
            {
                Command.Execute(parameter);
            }
        }
    }
}
