/*
 * Turns the converter parameter into a run of consecutive integers starting at FirstIndex, for
 * instance to number repeated items. The bound value is ignored, and ConvertBack returns null.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using Microsoft.Maui.Controls;
using System.Linq;

namespace JalbeRa.Converters
{
    [Obsolete($"Use StaticConverters.RangeFromZero or StaticConverters.RangeFromOne instead")]
    public class RangeConverter(int start = 0) : IValueConverter
    {
        public int FirstIndex { get; } = start;
        /// <summary>
        /// Arms are tried in order, so a string is parsed before the IConvertible arm: "3" with
        /// FirstIndex 1 gives 1, 2, 3, and unparsable text gives nothing. A list of objects gives
        /// its indexes from zero whatever FirstIndex is. A negative count makes Enumerable.Range
        /// throw.
        /// </summary>
        public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture) => parameter switch
        {
            int len => Enumerable.Range(FirstIndex, len),
            string len => int.TryParse(len, out int l) ? Enumerable.Range(FirstIndex, l) : Enumerable.Empty<int>(),
            IConvertible conv => Enumerable.Range(FirstIndex, conv.ToInt32(culture)),
            IEnumerable<object> enumerable => enumerable.Select((_, i) => i),
            _ => Enumerable.Empty<int>()
        };
        public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
    }
}
