/*
 * Wraps a delegate as a one-way binding converter, casting each incoming value to TFrom before the
 * call; ConvertBack always returns null.
 */
using Microsoft.Maui.Controls;
using System;
using System.Globalization;

namespace JalbeRa.Converters;

[Obsolete]
public class CustomConverter<TFrom, TTo> : IValueConverter
{
    private readonly ConverterDelegate<TFrom, TTo> _converter;

    public CustomConverter(ConverterDelegate<TFrom, TTo> converter)
    {
        _converter = converter;
    }

    /// <summary>
    /// A value that is not a TFrom throws on the cast, as does null when TFrom is a value type.
    /// </summary>
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        => _converter((TFrom)value, targetType, parameter, culture);

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        => null;
}
