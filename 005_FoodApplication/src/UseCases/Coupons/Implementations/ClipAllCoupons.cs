/*
 * Clips every clippable cached coupon for a logged-in member in a single API request and then
 * brings the coupon cache in line with the answer. When the request yields no usable list or any
 * coupon reports an error, the whole list is reloaded through the coupons service instead;
 * otherwise the cache is patched with the returned coupons and counts.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Repositories;
using JalbeRa;
using JalbeRa.Services;

namespace Food.Application.UseCases.Coupons.Implementations;

public class ClipAllCoupons : IClipAllCoupons
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
    private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();
    private static IExceptionHandlingService _exceptionService => DependencyService.Get<IExceptionHandlingService>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static ICouponsService _couponsService => DependencyService.Get<ICouponsService>();

    public async Task ExecuteAsync()
    {
        // Only an explicit true passes, so a missing user counts as not a member.
        if (_userCache.User?.IsMember != true) throw new MustLogInException();

        // The query is deferred, so it is re-evaluated against the cache each time it is
        // enumerated.
        IEnumerable<CouponModel> availableCoupons = _couponCache.Coupons?
            .Where(x => x.CanBeClipped)
            .Select(x => x.ToBusiness());

        // With nothing to clip, the hide-result setting is left unchanged.
        if (availableCoupons is null || !availableCoupons.Any()) return;

        _trackingService.TrackAllAvailableCouponClip(availableCoupons);

        var response = await _network.RetryIfNeededAsync(async () => await _api.ClipCouponAsync(availableCoupons), 3);
        if (response?.ClippedCoupons is null || response.ClippedCoupons.Any(x => x.Error))
        {
            await _couponsService.GetCouponsAsync(true);
        }
        else
        {
            _couponCache.UpdateClippedCoupons(response.ClippedCoupons, response.CouponStats.CouponsCount, response.CouponStats.ClippedCouponsCount);
        }

        await _appSettings.SetAsync(BoolAppSettingEnum.HideClipAllCouponsResultScreen, true);
    }
}
