/*
 * Wraps a two-argument double function as a one-way binding converter: the bound value is the left
 * operand and the converter parameter is the right, both read with invariant culture.
 */
using System;
using System.Globalization;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters;

[Obsolete]
public class ArithmeticOperatorConverter<TResult> : IValueConverter
{
    private readonly Func<double, double, TResult> _operation;

    public ArithmeticOperatorConverter(Func<double, double, TResult> operation)
    {
        _operation = operation;
    }

    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        // A string that does not parse as an invariant number gives 0 here, before any conversion
        // is tried.
        if (value is string text && !double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out _)) return 0;
        if ((value as IConvertible)?.ToDouble(CultureInfo.InvariantCulture) is not double left) return 0;
        // With no usable parameter the left value passes through unchanged; e.g. value "3",
        // parameter 2 and a multiply function give 6.
        if ((parameter as IConvertible)?.ToDouble(CultureInfo.InvariantCulture) is not double right) return left;
        return _operation(left, right);
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => null;
}
