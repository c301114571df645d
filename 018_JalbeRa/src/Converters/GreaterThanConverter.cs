/*
 * Comparable converter whose Compare is true only when CompareTo is positive, so 5 against 3 gives
 * true and equal values give false.
 */
using System;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete($"Use ComparableConverter with your own comparison instead")]
    public class GreaterThanConverter : ComparableConverter
    {
        public override bool Compare(IComparable<int> value, int parameter)
        {
            return value.CompareTo(parameter) > 0;
        }
    }
}
