/*
 * Negates ValueEqualityConverter.AreEqual: true when object.Equals finds the bound value and the
 * parameter unequal. ConvertBack returns null.
 */
using System;
using System.Globalization;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete]
    public class ValueInequalityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object? parameter, CultureInfo culture)
        {
            // A null value and a non-null parameter give true.
            return !ValueEqualityConverter.AreEqual(value, parameter);
        }
        public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
