/*
 * WPF value converter that negates a boolean in both directions, so a two-way binding can show and
 * accept the opposite flag.
 */
using System;
using System.Windows.Data;

namespace GalviNor.Common.UI.Converters;

public class BooleanInverterConverter : IValueConverter
{
	public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
	{
		return !((bool)value);
	}

	public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
	{
		return !((bool)value);
	}
}
