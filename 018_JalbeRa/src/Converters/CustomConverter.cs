/*
 * Factory methods that wrap a delegate in a CustomConverter<TFrom, TTo>, either the full
 * ConverterDelegate or a plain one-argument Func.
 */
using System;
using Microsoft.Maui.Controls;

namespace JalbeRa.Converters
{
    [Obsolete($"Use ConverterDelegate directly")]
    public static class CustomConverter
    {
        public static CustomConverter<TFrom, TTo> Create<TFrom, TTo>(ConverterDelegate<TFrom, TTo> converter)
        {
            return new CustomConverter<TFrom, TTo>(converter);
        }
        public static CustomConverter<TFrom, TTo> Create<TFrom, TTo>(Func<TFrom, TTo> converter)
        {
            // The three discards drop every delegate argument except the value, so the Func only
            // ever sees the value.
            return new CustomConverter<TFrom, TTo>((value, _, _, _) => converter(value));
        }
    }
}
