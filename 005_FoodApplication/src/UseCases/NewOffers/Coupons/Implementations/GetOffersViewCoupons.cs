/*
 * Assembles the offers screen's coupon data on a thread-pool task. It can first reload membership
 * details, then fetches coupons with network retry, decides whether the coupon tutorial shows,
 * moves the tutorial coupon to the top and picks one ad. The cancellation token reaches Task.Run,
 * the retry wrapper and the ads call, but not the coupon service itself.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using JalbeRa.Services;
using System.Linq;
using System.Threading.Tasks;
using System.Threading;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.NewOffers.Coupons.Implementations
{
    public class GetOffersViewCoupons : IGetOffersViewCoupons
    {
        static IUserCache _userCache => DependencyService.Get<IUserCache>();
		static INetworkService _networkService => DependencyService.Get<INetworkService>();
		static ICouponsService _couponsService => DependencyService.Get<ICouponsService>();
		static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
        static IAdsService _adsService => DependencyService.Get<IAdsService>();

        public async Task<OffersViewCouponsViewModel> ExecuteAsync(bool firstTimeForInstance, bool forceRefresh, CancellationToken cancellationToken)
        {
            return await Task.Run(async () =>
            {
                OffersViewCouponsViewModel offersViewCouponsViewModel = new();

                CouponViewModel tutorialCoupon = null;

                if (!firstTimeForInstance)
                {
                    await _userCache.LoadMembershipDetailsAsync();
                }

                (offersViewCouponsViewModel.MoreOffersCount, offersViewCouponsViewModel.AllCoupon) = await _networkService.RetryIfNeededAsync(async () =>
                                                                                                                    await _couponsService.GetCouponsAsync(forceRefresh), cancellationToken);
                if (offersViewCouponsViewModel.AllCoupon != null)
                {
                    // The count that came back with the list is replaced by the list's own length,
                    // so the two agree whenever a list is returned.
                    offersViewCouponsViewModel.MoreOffersCount = offersViewCouponsViewModel.AllCoupon.Count;
                    // A missing setting counts as not viewed, so the tutorial keeps showing until
                    // the setting is stored as true.
                    offersViewCouponsViewModel.ShowCouponTutorial = !(await _appSettings.GetAsync(BoolAppSettingEnum.OfferCouponTutorialViewed) ?? false);

                    // The tutorial coupon is the first coupon with Active status. If none is
                    // active, the later else branch turns the tutorial off again.
                    tutorialCoupon = offersViewCouponsViewModel.ShowCouponTutorial
                        ? offersViewCouponsViewModel.AllCoupon.FirstOrDefault(c => c.Status == CouponStatusEnum.Active)
                        : null;
                }
                else
                {
                    offersViewCouponsViewModel.MoreOffersCount = 0;
                    offersViewCouponsViewModel.ShowCouponTutorial = false;
                }

                if (tutorialCoupon != null)
                {
                    // Removing and reinserting at index 0 puts the tutorial coupon first and keeps
                    // the others in order; for example, [A, B, T] becomes [T, A, B].
                    offersViewCouponsViewModel.AllCoupon.Remove(tutorialCoupon);
                    offersViewCouponsViewModel.AllCoupon.Insert(0, tutorialCoupon);
                }
                else
                {
                    offersViewCouponsViewModel.ShowCouponTutorial = false;
                }

                var ads = await _adsService.GetAds(cancellationToken);

				// With ads [A, B, C], A is dropped and B becomes the ad. With zero ads, one ad or
				// a null list, Ads keeps its default.
				if (ads?.Count > 1)
				{
					ads.RemoveAt(0);
					offersViewCouponsViewModel.Ads = ads.First();
				}

				return offersViewCouponsViewModel;
            }, cancellationToken);
        }
    }
}
