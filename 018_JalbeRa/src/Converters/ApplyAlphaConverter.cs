using System.Globalization;

namespace JalbeRa.Converters;

/// <summary>
/// Gives the bound colour with the alpha taken from the parameter, e.g. parameter 0.5 makes it half
/// transparent. Without a numeric parameter the colour passes through; a value that is no colour
/// gives null.
/// </summary>
public class ApplyAlphaConverter : IValueConverter
{
    public object? Convert(object? value, Type targetType, object? parameter, CultureInfo culture)
    {
        if (value is not Color color) return null;
        if ((parameter as IConvertible)?.ToSingle(CultureInfo.InvariantCulture) is not float alpha) return color;
        return color.WithAlpha(alpha);
    }

    public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
}
