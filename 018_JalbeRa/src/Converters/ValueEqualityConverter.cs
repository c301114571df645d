/*
 * Reports whether the bound value equals the parameter by object.Equals. AreEqual is shared with
 * ValueInequalityConverter, and ConvertBack returns null.
 */
using System;
using System.Globalization;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete]
    public class ValueEqualityConverter : IValueConverter
    {
        public static bool AreEqual(object? value, object? parameter)
        {
            // Two nulls count as equal, and different types such as int 1 and string "1" do not.
            return Equals(value, parameter);
        }
        public object Convert(object value, Type targetType, object? parameter, CultureInfo culture)
        {
            return AreEqual(value, parameter);
        }
        public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
