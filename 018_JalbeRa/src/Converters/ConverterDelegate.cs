using System.Globalization;

namespace JalbeRa.Converters;

/// <summary>
/// The Convert step of a value converter, typed on its source and result.
/// </summary>
public delegate TTo ConverterDelegate<in TFrom, out TTo>(TFrom value, Type targetType, object parameter, CultureInfo culture);
