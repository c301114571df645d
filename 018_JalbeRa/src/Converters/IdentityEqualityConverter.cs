/*
 * Reports whether the bound value and the converter parameter are the same object reference. The
 * static AreEqual is shared with IdentityInequalityConverter, and ConvertBack returns null.
 */
using System;
using System.Globalization;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete($"Use a binding with Source={{x:Static JalbeRa:StaticConverters.ValueEqual}}")]
    public class IdentityEqualityConverter : IValueConverter
    {
        public static bool AreEqual(object? value, object? parameter)
        {
            // Two nulls give true, while equal strings or numbers held in distinct objects give
            // false.
            return ReferenceEquals(value, parameter);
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
