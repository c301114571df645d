using Food.Application.Caches;
using Food.Application.UseCases.Coupons;
using Food.Components;
using Food.Definitions.Enums;
using Food.Tests.Resources;
using Food.Tests.Screens;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Jobs.Browse;

/// <summary>
/// The member's coupons as the app holds them from the stand-in, in the BranoZo head: those still to clip are
/// what clip-all counts, and a coupon's large tile ("All coupons") clips one of them.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class CouponTileTests(MemberApp member) : IClassFixture<MemberApp>
{
    [Fact]
    public async Task TheCouponsStillToClip_CountForClipAll_AndALargeTilesButtonClipsOne()
    {
        var cache = DependencyService.Get<ICouponCache>();
        var toClip = await member.App.OnMainAsync(async () =>
            (await DependencyService.Get<IGetCoupons>().ExecuteAsync()).coupons.Where(x => x.CanBeClipped).ToList());
        Assert.True(toClip.Count > 1);
        Assert.Equal(toClip.Count, cache.AvailableCouponCount);

        await member.App.OnMainAsync(() =>
        {
            new LargeCoupon { Coupon = toClip[0] }.FindByName<Button>("ClipButton").Tap();
            return Task.CompletedTask;
        });
        for (var wait = 0; wait < 100 && toClip[0].Status != CouponStatusEnum.Clipped; wait++)
            await Task.Delay(100);

        Assert.Equal(CouponStatusEnum.Clipped, toClip[0].Status);
        Assert.Equal(toClip.Count - 1, cache.AvailableCouponCount);
    }
}
