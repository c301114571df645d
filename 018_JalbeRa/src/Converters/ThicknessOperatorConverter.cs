/*
 * Applies a supplied operation to two thicknesses, one from the bound value and one from the
 * converter parameter, both read through ThicknessSumConverter.AsThickness. ConvertBack always
 * returns null.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using System;
using System.Globalization;

namespace JalbeRa.Converters;

[Obsolete]
public class ThicknessOperatorConverter<TResult> : IValueConverter
{
    private readonly Func<Thickness, Thickness, TResult> _operation;

    public ThicknessOperatorConverter(Func<Thickness, Thickness, TResult> operation)
    {
        _operation = operation;
    }

    public object Convert(object value, Type targetType, object parameter, CultureInfo _)
    {
        // Returns the int 0, not a Thickness, when the bound value cannot be read.
        if (ThicknessSumConverter.AsThickness(value) is not Thickness self) return 0;

        // A parameter that cannot be read leaves the value's thickness unchanged instead of
        // running the operation.
        if (ThicknessSumConverter.AsThickness(parameter) is not Thickness other) return self;

        return _operation(self, other);
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        => null;
}
