/*
 * Holds shared, readonly instances of the converters as static fields that XAML can reach through
 * x:Static. Several are configured variants: range converters with a fixed first index, and
 * arithmetic or thickness converters built from a two-argument lambda. Instances are created once
 * with the class and reused by every binding that names them.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;

namespace JalbeRa.Converters
{
    public static class StaticConverters
    {
        public static readonly IValueConverter Falsy = new FalsyConverter();
        public static readonly IValueConverter Truthy = new TruthyConverter();
        public static readonly IMultiValueConverter AllFalsy = new AllFalsyConverter();
        public static readonly IMultiValueConverter AllTruthy = new AllTruthyConverter();
        public static readonly IMultiValueConverter AnyFalsy = new AnyFalsyConverter();
        public static readonly IMultiValueConverter AnyTruthy = new AnyTruthyConverter();
        public static readonly IValueConverter ApplyAlpha = new ApplyAlphaConverter();
        public static readonly IValueConverter ThicknessSum = new ThicknessSumConverter();
        /// <summary>
        /// The lambda returns b minus a, the reverse of its argument order, in the same way as
        /// SubtractedFrom below.
        /// </summary>
        public static readonly IValueConverter ThicknessSubtractedFrom = new ThicknessOperatorConverter<Thickness>((a, b) => b.Minus(a));
        /// <summary>
        /// The Identity variants compare references, and the Value variants use object.Equals.
        /// </summary>
        public static readonly IValueConverter IdentityEqual = new IdentityEqualityConverter();
        public static readonly IValueConverter ValueEqual = new ValueEqualityConverter();
        public static readonly IValueConverter IdentityNotEqual = new IdentityInequalityConverter();
        public static readonly IValueConverter ValueNotEqual = new ValueInequalityConverter();
        public static readonly IValueConverter GreaterThan = new GreaterThanConverter();
        public static readonly IValueConverter LesserThan = new LesserThanConverter();
        /// <summary>
        /// These two differ only in FirstIndex: a parameter of 3 gives 0, 1, 2 for RangeFromZero
        /// and 1, 2, 3 for RangeFromOne.
        /// </summary>
        public static readonly IValueConverter RangeFromZero = new RangeConverter(0);
        public static readonly IValueConverter RangeFromOne = new RangeConverter(1);
        public static readonly IValueConverter Add = new ArithmeticOperatorConverter<double>((a, b) => a + b);
        /// <summary>
        /// The lambda returns a / b, so a zero second operand in double arithmetic gives infinity
        /// or NaN instead of throwing.
        /// </summary>
        public static readonly IValueConverter Divide = new ArithmeticOperatorConverter<double>((a, b) => a / b);
        /// <summary>
        /// The lambda returns b - a; with a = 2 and b = 10 it gives 8.
        /// </summary>
        public static readonly IValueConverter SubtractedFrom = new ArithmeticOperatorConverter<double>((a, b) => b - a);
        public static readonly IValueConverter Multiply = new ArithmeticOperatorConverter<double>((a, b) => a * b);
        /// <summary>
        /// These three fix the generic type to int and round the product before casting, so 2.5
        /// gives 2 here and 3 under MultiplyCeiling.
        /// </summary>
        public static readonly IValueConverter MultiplyFloor = new ArithmeticOperatorConverter<int>((a, b) => (int)Math.Floor(a * b));
        /// <summary>
        /// Math.Round rounds halves to the nearest even number by default, so 2.5 becomes 2 and 3.5
        /// becomes 4.
        /// </summary>
        public static readonly IValueConverter MultiplyRound = new ArithmeticOperatorConverter<int>((a, b) => (int)Math.Round(a * b));
        public static readonly IValueConverter MultiplyCeiling = new ArithmeticOperatorConverter<int>((a, b) => (int)Math.Ceiling(a * b));
        public static readonly IValueConverter Minimum = new ArithmeticOperatorConverter<double>((a, b) => Math.Min(a, b));
    }
}
