using System.Globalization;

namespace JalbeRa.Converters;

/// <summary>
/// The opposite of FalsyConverter: true for any value that is not falsy.
/// </summary>
public class TruthyConverter : IValueConverter
{
    public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture) => !FalsyConverter.IsFalsy(value, culture);

    public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
}
