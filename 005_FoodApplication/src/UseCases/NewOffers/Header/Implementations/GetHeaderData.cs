/*
 * Fills the given offers header view model from environment config, app context flags, the cached
 * user and the coupon cache, then returns that same instance. The work runs on a thread-pool task,
 * so the model's setters are called off the calling thread. Each user-derived value has a
 * fallback, so a missing user yields an anonymous header with an empty greeting, zero points and
 * an empty cash reward.
 */
using Food.Definitions.Repositories;
using JalbeRa.Resources.TranslateService;
using System.Threading.Tasks;
using System.Threading;
using Food.Application.Caches;
using Food.Services.EnvironmentConfigs;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Application.ViewModels.Offers.Header;
using Food.Definitions.Models.Account;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.NewOffers.Header.Implementations
{
    public class GetHeaderData : IGetHeaderData
    {
		static IUserCache _userCache => DependencyService.Get<IUserCache>();
		static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
		static IAppContext _appContext => DependencyService.Get<IAppContext>();
		protected static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
		protected static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();

		public async Task<OffersViewHeaderViewModel> ExecuteAsync(OffersViewHeaderViewModel offersViewHeaderViewModel, CancellationToken cancellationToken)
		{
			return await Task.Run(async () =>
			{
				offersViewHeaderViewModel.EnableEcomm = _env.EnableEcomm;
                offersViewHeaderViewModel.IsValrolia = _appContext.IsValroliaApp;
                offersViewHeaderViewModel.IsSyveLin = _appContext.IsSyveLinApp;
                offersViewHeaderViewModel.IsBranoZo = _appContext.IsBranoZoApp;
				// With no cached user the status defaults to Anonymous, and that value drives
				// IsAnonymous and the membership flags below.
				var auth = _userCache.User?.AuthenticationStatus ?? AuthenticationStatus.Anonymous;
				offersViewHeaderViewModel.IsAnonymous = auth == AuthenticationStatus.Anonymous;
				offersViewHeaderViewModel.WasMember = _userCache.User?.WasMember ?? false;
				// A former member signed in without membership gets neither IsNotMember nor IsMember set,
				// only WasMember.
				offersViewHeaderViewModel.IsNotMember = auth.IsConnected() && !auth.IsMember() && !offersViewHeaderViewModel.WasMember;
				offersViewHeaderViewModel.IsMember = auth.IsMember();
                offersViewHeaderViewModel.Greeting = offersViewHeaderViewModel.FormatGreeting(_userCache.User?.FirstName ?? string.Empty);
                // The font size is chosen from the points' total worth, using zero when there is
                // no user or no worth.
                offersViewHeaderViewModel.PointsFontSize = offersViewHeaderViewModel.GetPointsFontSize((decimal)(_userCache.User?.DortevikPointsTotalWorth ?? decimal.Zero));
                offersViewHeaderViewModel.Points = _userCache.User?.DortevikPoints ?? 0;
                // "N0" formats the integer with group separators and no decimals, using the
                // translate service as the format provider; for example, 12345 becomes "12,345"
                // where the separator is a comma.
                offersViewHeaderViewModel.FormattedPoints = offersViewHeaderViewModel.Points.ToString("N0", _translateService);
				offersViewHeaderViewModel.FormattedCashReward = _userCache.User?.DortevikPointsTotalWorth?.FormattedValue ?? string.Empty;
                offersViewHeaderViewModel.CouponsAisleBadgeText = _couponCache.AvailableCouponCount.ToString();
                offersViewHeaderViewModel.HasProductFinderWebviewUrl = !string.IsNullOrEmpty(_userCache.User?.ProductFinderWebviewUrl);
                // This reads the nullable status straight from the user instead of the
                // Anonymous-defaulted value above, so IsConnected receives null here when no user
                // is cached.
                offersViewHeaderViewModel.UserIsConnected = (_userCache.User?.AuthenticationStatus).IsConnected();

				return offersViewHeaderViewModel;
			}, cancellationToken);
		}
	}
}
