/*
 * Yields true when every bound value is falsy by FalsyConverter.IsFalsy; ConvertBack is
 * unsupported and returns null.
 */
using System;
using System.Globalization;
using System.Linq;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    public class AllFalsyConverter : IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object? parameter, CultureInfo culture)
        {
            // An empty values array gives true, because All succeeds when there is nothing to
            // test.
            return values.All(v => FalsyConverter.IsFalsy(v, culture));
        }
        public object[]? ConvertBack(object? value, Type[] targetTypes, object? parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
