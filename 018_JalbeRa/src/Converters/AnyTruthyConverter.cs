/*
 * Yields true when at least one bound value is not falsy by FalsyConverter.IsFalsy; ConvertBack
 * returns null.
 */
using System;
using System.Globalization;
using System.Linq;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    public class AnyTruthyConverter : IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object? parameter, CultureInfo culture)
        {
            // An empty values array gives false, and the check stops at the first truthy value.
            return values.Any(v => !FalsyConverter.IsFalsy(v, culture));
        }
        public object[]? ConvertBack(object? value, Type[] targetTypes, object? parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
