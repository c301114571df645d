/*
 * Derives from GreaterThanConverter but overrides Compare so it is true only when the value sorts
 * strictly before the integer parameter.
 */
using System;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete($"Use ComparableConverter with your own Compare instead")]
    public class LesserThanConverter : GreaterThanConverter
    {
        public override bool Compare(IComparable<int> value, int parameter)
        {
            return value.CompareTo(parameter) < 0;
        }
    }
}
