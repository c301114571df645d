/*
 * Turns a bound value into something comparable with an integer and hands it, together with the
 * converter parameter read as an int, to the subclass's Compare, whose result the binding
 * receives. AsComparable and AsInt run first in Convert, and null comes back if either fails.
 * ConvertBack always yields null, so the converter only works one way.
 */
using Microsoft.Maui.Controls;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace JalbeRa.Converters;

[Obsolete]
public abstract class ComparableConverter : IValueConverter
{
    public abstract bool Compare(IComparable<int> value, int parameter);

    /// <summary>
    /// Arms are tried in order: anything already comparable with int (such as an int) is used as
    /// is, sequences are reduced to their item count (a List&lt;string&gt; of 3 gives 3), and other
    /// convertibles, strings included, go through ToInt32 with the invariant culture.
    /// </summary>
    public static IComparable<int> AsComparable(object source)
    {
        return source switch
        {
            IComparable<int> value => value,
            IEnumerable<ValueType> value => value.Count(),
            IEnumerable<object> value => value.Count(),
            IConvertible value => value.ToInt32(CultureInfo.InvariantCulture),
            _ => null,
        };
    }

    public static int? AsInt(object source)
    {
        return source is not IConvertible convertible
            ? null
            : convertible.ToInt32(CultureInfo.InvariantCulture);
    }

    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        // With value as a three-item list and parameter "2", Compare receives 3 and 2.
        if (AsComparable(value) is IComparable<int> comparable
            && AsInt(parameter) is int count)
        {
            return Compare(comparable, count);
        }

        return null;
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        => null;
}
