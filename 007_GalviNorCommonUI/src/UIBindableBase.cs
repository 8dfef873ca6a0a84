/*
 * Bindable base that can raise property change notifications on a UI dispatcher captured at
 * construction. SetField stores the new value and notifies only on a real change, either on the
 * calling thread or marshalled to the UI thread.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Threading;
using GalviNor.Common;

namespace GalviNor.Common.UI;

public abstract class UIBindableBase : BindableBase
{
	private readonly Dispatcher _Dispatcher;

	protected UIBindableBase()
	{
		// Prefers the application dispatcher. Without an application, it uses the constructing
		// thread's dispatcher.
		_Dispatcher = Application.Current != null ? Application.Current.Dispatcher : Dispatcher.CurrentDispatcher;
	}

	protected void RaisePropertyChangedForcedOnUI([CallerMemberName] string propertyName = null, object oldValue = null, object newValue = null)
	{
		// Invoke is synchronous, so the caller blocks until the notification has run on the
		// dispatcher thread.
		_Dispatcher.Invoke(() => { RaisePropertyChanged(propertyName, oldValue, newValue); });
	}

	/// <summary>
	/// Compares the caller-supplied old value rather than the field; old and new values are
	/// forwarded only on the UI path.
	/// </summary>
	protected virtual void SetField<T>(ref T field, T oldValue, T newValue, bool forcedOnUI, [CallerMemberName] string propertyName = null)
	{
		if (propertyName == null)
			throw new ArgumentNullException(nameof(propertyName));

		if (AreEquals(oldValue, newValue))
			return;

		field = newValue;

		if (!forcedOnUI)
			RaisePropertyChanged(propertyName, null, null);
		else
			RaisePropertyChangedForcedOnUI(propertyName, oldValue, newValue);
	}

	/// <summary>
	/// Compares against the field's current value and raises without old or new values.
	/// </summary>
	protected virtual void SetField<T>(ref T field, T value, bool forcedOnUI, [CallerMemberName] string propertyName = null)
	{
		if (propertyName == null)
			throw new ArgumentNullException(nameof(propertyName));

		if (AreEquals(field, value))
			return;

		field = value;

		if (!forcedOnUI)
			RaisePropertyChanged(propertyName, null, null);
		else
			RaisePropertyChangedForcedOnUI(propertyName);
	}
}
