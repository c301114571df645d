/*
 * Negates a boolean in both directions, so two-way bindings round-trip; any non-bool value throws
 * on the cast.
 */
using Microsoft.Maui.Controls;
using System;
using System.Globalization;

namespace JalbeRa.Converters;

public class InverseBoolConverter : IValueConverter
{
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        return !(bool)value;
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        return !(bool)value;
    }
}
