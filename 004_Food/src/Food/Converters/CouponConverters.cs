using System.Globalization;
using Food.Definitions.Enums;
using JalbeRa.Converters;

namespace Food.Converters;

/// <summary>
/// A coupon tile's parts by the coupon's status (OffersViewLargeCoupon's banner, availability and clip button, as
/// LargeCoupon shows them): a used coupon shows none of them.
/// </summary>
public class CouponNotUsedConverter : IValueConverter
{
    public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture)
        => value is not CouponStatusEnum.Burned;

    public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture) => null;
}

/// <summary>
/// A coupon tile's card takes no tap while the view's lock is in use or once the coupon is used (values: the lock,
/// the coupon's status), as LargeCoupon's card.
/// </summary>
public class CouponButtonInputTransparentConverter : IMultiValueConverter
{
    public object Convert(object[] values, Type targetType, object? parameter, CultureInfo culture)
        => !FalsyConverter.IsFalsy(values.ElementAtOrDefault(0), culture) || values.ElementAtOrDefault(1) is CouponStatusEnum.Burned;

    public object[]? ConvertBack(object? value, Type[] targetTypes, object? parameter, CultureInfo culture) => null;
}
