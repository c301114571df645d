/*
 * Checks the tracking dictionary a coupon builds. For each banner and mobile-only flag, it keeps
 * the coupon id, writes the flag as "true" or "false" and gives the banner's enum name in lower
 * case.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;
using Xunit;

namespace Food.Tests.Definitions;

public class CouponTrackingTests
{
    /// <summary>
    /// Builds a coupon with every field fixed except the banner and mobile-only flag, which are the
    /// only inputs the test varies.
    /// </summary>
    private static CouponModel Coupon(BannerCodeEnum banner, bool mobileOnly) =>
        new("c-1", "clip-1", "e-1", "img", "title", "desc", "info", "legal", null, null, null, false,
            CouponStatusEnum.Available, mobileOnly, banner, false, false);

    [Theory]
    [InlineData(BannerCodeEnum.ValroliaQC, true, "valroliaqc", "true")]
    [InlineData(BannerCodeEnum.BranoZo, false, "branozo", "false")]
    [InlineData(BannerCodeEnum.Unknown, false, "unknown", "false")]
    public void A_coupon_is_tracked_with_its_id_lower_case_banner_and_app_only_flag(BannerCodeEnum banner, bool mobileOnly, string bannerName, string appOnly)
    {
        var info = Coupon(banner, mobileOnly).TrackingInfo;

        Assert.Equal("c-1", info["coupon_id"]);
        Assert.Equal(appOnly, info["coupon_exclusif_app"]);
        Assert.Equal(bannerName, info["coupon_banner_name"]);
    }
}
