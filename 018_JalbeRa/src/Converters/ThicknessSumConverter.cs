/*
 * Adds Thickness values, either the value plus the parameter for a single binding or all values
 * for a multi-binding. AsThickness normalises each input first, and any input it cannot convert is
 * skipped. The sum starts from a default Thickness. Both ConvertBack methods return null.
 */
using System;
using System.Globalization;
using System.Linq;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Converters;
using JalbeRa.Helpers;

namespace JalbeRa.Converters
{
    [Obsolete($"Instead use ThicknessOperatorConverter<Thickness>((a, b) => a.Add(b));")]
    public class ThicknessSumConverter : IValueConverter, IMultiValueConverter
    {
        public static Thickness? AsThickness(object? value)
        {
            try
            {
                // The string arm comes before the IConvertible arm because a string is also
                // IConvertible. Text goes through ThicknessTypeConverter using the invariant
                // culture, a number such as 4 becomes 4 on every side, and null or another type
                // falls through to null.
                return value switch
                {
                    Thickness thck => thck,
                    string str => (Thickness)new ThicknessTypeConverter().ConvertFromInvariantString(str)!,
                    IConvertible conv => new Thickness(conv.ToDouble(CultureInfo.InvariantCulture)),
                    _ => null
                };
            }
            catch (Exception) { return null; }
        }
        public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture)
        {
            Thickness result = new();
            // Each operand is added only if it converts, so a null or unparsable parameter leaves
            // just the value's thickness.
            if (AsThickness(value) is Thickness a)
                result = result.Add(a);
            if (AsThickness(parameter) is Thickness b)
                result = result.Add(b);
            return result;
        }
        public object Convert(object?[] values, Type targetType, object? parameter, CultureInfo culture)
        {
            Thickness result = new();
            // OfType<Thickness> drops the nulls from failed conversions, so the loop sees only
            // valid operands, and an empty array gives the default Thickness.
            foreach (Thickness thickness in values.Select(AsThickness).OfType<Thickness>())
                result = result.Add(thickness);
            return result;
        }
        public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
        public object[]? ConvertBack(object? value, Type[] targetTypes, object? parameter, CultureInfo culture) => null;
    }
}
