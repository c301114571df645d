/*
 * Negates IdentityEqualityConverter.AreEqual, so it returns true when the bound value and the
 * parameter are different object references and both converters share one rule. ConvertBack
 * returns null.
 */
using System;
using System.Globalization;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete($"Use a binding with Source={{x:Static JalbeRa:StaticConverters.ValueNotEqual}}")]
    public class IdentityInequalityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object? parameter, CultureInfo culture)
        {
            return !IdentityEqualityConverter.AreEqual(value, parameter);
        }
        public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
