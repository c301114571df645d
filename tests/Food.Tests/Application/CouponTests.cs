/*
 * The tests fill the coupon cache resolved from the container with CacheCoupons or
 * UpdateClippedCoupons, or through the clip use case, whose scripted gateway answers feed the same
 * cache. They check the cache's order and counts, its reaction to the events service's
 * invalidation, and, for a clip the server does not confirm, a reload through GetCouponsAsync.
 */
using Food.Application.Caches;
using Food.Application.UseCases.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;
using Food.Resources;
using Food.Services.Events;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Application;

/// <summary>
/// The coupons the offers screens show: the coupon cache's counts and the clip use case.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class CouponTests
{
    private readonly ScriptedApiGateway _api = App.Start();

    private static ICouponCache Cache => App.Get<ICouponCache>();

    /// <summary>
    /// Every coupon built here uses its id in two places and differs from the others only by
    /// status.
    /// </summary>
    internal static CouponModel Coupon(string id, CouponStatusEnum status)
        => new(id, null, null, null, id, null, null, null, null, null, null, false, status, false, default, false, false);

    /// <summary>
    /// The total is the active coupons plus one, because a burned coupon named used is always
    /// appended after them.
    /// </summary>
    internal static GetCouponsResponseModel Coupons(int clipped, params CouponModel[] active)
        => new(clipped, active.Length + 1, 12.5, 40, active.ToList(), [Coupon("used", CouponStatusEnum.Burned)]);

    [Fact]
    public async Task CachingCoupons_PutsActiveBeforeBurned_AndCountsTheClippedOnes()
    {
        await App.SignInAsync();
        var changes = 0;
        // Counts OnCouponChanged notifications, to show one caching raises exactly one.
        App.Get<IEventsService>().OnCouponChanged += () => changes++;

        Cache.CacheCoupons(Coupons(1, Coupon("a", CouponStatusEnum.Available), Coupon("b", CouponStatusEnum.Clipped)));

        // The active coupons keep their order and the burned one follows them.
        Assert.Equal(["a", "b", "used"], Cache.Coupons.Select(x => x.Id));
        // With two active coupons and one burned, the count is 3; one of the active ones is
        // clipped and one available.
        Assert.Equal((3, 1, 1), (Cache.CouponsCount, Cache.ClippedCouponCount, Cache.AvailableCouponCount));
        Assert.Equal((40, 12.5), (Cache.TotalInPoints, Cache.TotalInDollars));
        Assert.True(Cache.IsLoaded);
        Assert.Equal(1, changes);
    }

    [Fact]
    public async Task AProductOfQuebecCoupon_ShowsTheCanadaShape_WhenNoUserIsCached()
    {
        // Clears the cached user, so the cache builds the coupon without any user.
        await App.Get<IUserCache>().ClearAsync();

        // This coupon differs from those of Coupon() only by the next-to-last argument, set to
        // true.
        Cache.CacheCoupons(Coupons(0, new CouponModel("qc", null, null, null, "qc", null, null, null, null, null, null, false, CouponStatusEnum.Available, false, default, true, false)));

        Assert.True(Cache.Coupons[0].ShowProductIciIcon);
        Assert.Equal(StaticResource.Shape_CanadaRed, Cache.Coupons[0].ProductIciIcon);
    }

    [Fact]
    public async Task ClippedCoupons_ChangeTheCachedOnes_AndAnInvalidatedCacheIsEmpty()
    {
        await App.SignInAsync();
        Cache.CacheCoupons(Coupons(0, Coupon("a", CouponStatusEnum.Available), Coupon("b", CouponStatusEnum.Available)));

        // Only a coupon already in the cache changes; the entry for gone matches nothing and is
        // ignored.
        Cache.UpdateClippedCoupons([new("a", "clip-a", CouponStatusEnum.Clipped, false), new("gone", "x", CouponStatusEnum.Clipped, false)], 3, 1);

        Assert.Equal(("clip-a", CouponStatusEnum.Clipped), (Cache.Coupons[0].ClippedId, Cache.Coupons[0].Status));
        Assert.Equal(CouponStatusEnum.Available, Cache.Coupons[1].Status);
        // Only b is still available after a was clipped.
        Assert.Equal(1, Cache.AvailableCouponCount);

        // The events service's invalidation empties the cache, resets its counts and marks it
        // unloaded.
        await App.Get<IEventsService>().CacheDataInvalidated();

        Assert.Empty(Cache.Coupons);
        Assert.False(Cache.IsLoaded);
        Assert.Equal((0, 0, 0), (Cache.CouponsCount, Cache.ClippedCouponCount, Cache.AvailableCouponCount));
    }

    [Fact]
    public async Task ClippingACoupon_UpdatesItOnSuccess_AndReloadsTheCouponsWhenTheServerFails()
    {
        await App.SignInAsync();
        var coupon = new CouponViewModel(Coupon("a", CouponStatusEnum.Available));
        // The server confirms the clip of a with its clip id, so the coupon is updated without a
        // reload.
        _api.Answer("ClipCouponAsync", _ => new ClipCouponResponseModel(Coupons(1), [new("a", "clip-a", CouponStatusEnum.Clipped, false)]));

        await App.Get<IClipCoupon>().ExecuteAsync(coupon);

        Assert.Equal(CouponStatusEnum.Clipped, coupon.Status);
        Assert.Equal(1, Cache.ClippedCouponCount);
        Assert.Empty(_api.CallsTo("GetCouponsAsync"));

        var other = new CouponViewModel(Coupon("b", CouponStatusEnum.Available));
        // For b the server gives no clip id, keeps it available and sets its flag, and the test
        // expects that answer to trigger one GetCouponsAsync reload.
        _api.Answer("ClipCouponAsync", _ => new ClipCouponResponseModel(Coupons(1), [new("b", null, CouponStatusEnum.Available, true)]));
        _api.Answer("GetCouponsAsync", _ => Coupons(1, Coupon("a", CouponStatusEnum.Clipped), Coupon("b", CouponStatusEnum.Available)));

        await App.Get<IClipCoupon>().ExecuteAsync(other);

        Assert.Equal(CouponStatusEnum.Available, other.Status);
        Assert.Single(_api.CallsTo("GetCouponsAsync"));
        // After the reload the cache holds what GetCouponsAsync returned, with the burned coupon
        // last.
        Assert.Equal(["a", "b", "used"], Cache.Coupons.Select(x => x.Id));
    }
}
