/*
 * Tests the shared value converters through the MAUI converter interfaces, with the invariant
 * culture. One falsy rule drives Truthy, Falsy and the multi-value All and Any converters: null,
 * false, numeric zero, an empty string and an empty sequence are falsy. Arithmetic and comparisons
 * take the bound value first and the parameter second, parse string parameters as numbers and
 * count collections. Colours and thicknesses are converted as well.
 */
using System.Globalization;
using JalbeRa.Converters;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.JalbeRa;

public class ConvertersTests
{
    private static object? Convert(IValueConverter converter, object? value, object? parameter = null)
        => converter.Convert(value, typeof(object), parameter, CultureInfo.InvariantCulture);

    private static object Convert(IMultiValueConverter converter, params object?[] values)
        => converter.Convert(values, typeof(bool), null, CultureInfo.InvariantCulture);

    /// <summary>
    /// Each row pairs a value with whether it is falsy. "0" and " " are non-empty strings, so they
    /// are truthy, as are any object, colour or non-empty array.
    /// </summary>
    public static TheoryData<object?, bool> FalsyValues => new()
    {
        { null, true }, { false, true }, { 0, true }, { 0.0, true }, { "", true }, { new List<int>(), true },
        { Enumerable.Empty<string>(), true },
        { true, false }, { 2, false }, { -1.5, false }, { "0", false }, { " ", false }, { new[] { 1 }, false },
        { new object(), false }, { Colors.Red, false },
    };

    [Theory]
    [MemberData(nameof(FalsyValues))]
    public void FalsyAndTruthy_AreOppositeForEveryKindOfValue(object? value, bool falsy)
    {
        Assert.Equal(falsy, Convert(StaticConverters.Falsy, value));
        Assert.Equal(!falsy, Convert(StaticConverters.Truthy, value));
    }

    [Fact]
    public void AllAndAny_CombineTheFalsyRule()
    {
        Assert.Equal(true, Convert(StaticConverters.AllTruthy, "a", 1, true));
        Assert.Equal(false, Convert(StaticConverters.AllTruthy, "a", 0, true));
        Assert.Equal(true, Convert(StaticConverters.AnyTruthy, "", null, 3));
        Assert.Equal(false, Convert(StaticConverters.AnyTruthy, "", null));
        Assert.Equal(true, Convert(StaticConverters.AllFalsy, "", null, false));
        Assert.Equal(true, Convert(StaticConverters.AnyFalsy, "x", null));
    }

    [Fact]
    public void Arithmetic_TakesTheValueFirstAndTheParameterSecond()
    {
        // SubtractedFrom computes parameter minus value: 10 - 2 = 8, with the string "10" read as
        // a number.
        Assert.Equal(8.0, Convert(StaticConverters.SubtractedFrom, 2, "10"));
        Assert.Equal(2.5, Convert(StaticConverters.Divide, 5, 2));
        // A null parameter leaves the value unchanged (7 becomes 7.0), while a null value gives
        // the integer 0.
        Assert.Equal(7.0, Convert(StaticConverters.Add, 7, null));
        Assert.Equal(0, Convert(StaticConverters.Add, null, 1));
        Assert.Equal(new Thickness(9, 8, 7, 6), Convert(StaticConverters.ThicknessSubtractedFrom, new Thickness(1, 2, 3, 4), new Thickness(10)));
        Assert.Equal(new Thickness(11, 12, 13, 14), Convert((IValueConverter)new ThicknessSumConverter(), new Thickness(1, 2, 3, 4), "10"));
    }

    [Fact]
    public void Comparisons_CountCollectionsAndReadTheParameterAsANumber()
    {
        // The list of three counts as 3, which is greater than 2; the plain 2 on the next line is
        // not.
        Assert.Equal(true, Convert(StaticConverters.GreaterThan, new List<string> { "a", "b", "c" }, "2"));
        Assert.Equal(false, Convert(StaticConverters.GreaterThan, 2, "2"));
        Assert.Equal(true, Convert(StaticConverters.LesserThan, 1, 2));
        Assert.Null(Convert(StaticConverters.GreaterThan, 3, null));
        Assert.Equal(true, Convert(StaticConverters.ValueEqual, 3, 3));
        // ValueEqual is false for int 3 against long 3, so the types must match as well as the
        // numbers.
        Assert.Equal(false, Convert(StaticConverters.ValueEqual, 3, 3L));
        Assert.Equal(new[] { 1, 2, 3 }, (IEnumerable<int>)Convert(StaticConverters.RangeFromOne, null, "3")!);
    }

    [Fact]
    public void ApplyAlpha_KeepsTheColourAndSetsItsAlpha()
    {
        var color = (Color)Convert(StaticConverters.ApplyAlpha, Colors.Red, "0.5")!;
        Assert.Equal(0.5f, color.Alpha);
        Assert.Equal(Colors.Red.Red, color.Red);
        // A value that is not a Color gives null, even a colour name given as a string.
        Assert.Null(Convert(StaticConverters.ApplyAlpha, "red", "0.5"));
    }
}
