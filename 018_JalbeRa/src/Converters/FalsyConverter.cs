using System.Collections;
using System.Globalization;

namespace JalbeRa.Converters;

/// <summary>
/// True for a falsy value: null, false, a number equal to zero, an empty string and an empty
/// collection. Everything else (an object, a non-empty text or list) is truthy.
/// </summary>
public class FalsyConverter : IValueConverter
{
    public static bool IsFalsy(object? value, CultureInfo culture) => value switch
    {
        null => true,
        bool flag => !flag,
        string text => text.Length == 0,
        ICollection collection => collection.Count == 0,
        IEnumerable enumerable => !enumerable.GetEnumerator().MoveNext(),
        IConvertible number when number.GetTypeCode() is >= TypeCode.SByte and <= TypeCode.Decimal => number.ToDouble(culture) == 0,
        _ => false
    };

    public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture) => IsFalsy(value, culture);

    public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
}
