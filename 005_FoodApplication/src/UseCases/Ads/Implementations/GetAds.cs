/*
 * Fetches ad groups for the user's province through the API with network retries, and maps each
 * group to a list of view models; disabled ads or a null result give an empty list.
 */
using Food.Application.Extensions;
using Food.Application.Caches;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Gateways;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Services;
using ProvinceBC = Food.Definitions.Enums.ProvinceEnum;

namespace Food.Application.UseCases.Ads.Implementations;

public class GetAds : IGetAds
{
    static IApiGateway _api => DependencyService.Get<IApiGateway>();
    static INetworkService _network => DependencyService.Get<INetworkService>();

    static IUserCache _userCache => DependencyService.Get<IUserCache>();

    protected static IEnvironmentConfigsService _config => DependencyService.Get<IEnvironmentConfigsService>();

    public async Task<List<List<AdViewModel>>> ExecuteAsync()
    {
        return await Task.Run(async () =>
        {
            // Checked before any network call, so disabling ads skips the request entirely.
            if (!_config.EnableAds)
                return new List<List<AdViewModel>>(0);

            var results = await _network.RetryIfNeededAsync(async () =>
            {
                // With no cached user, the whole chain short-circuits to null and British
                // Columbia's value is used instead.
                return await _api.GetAdsAsync(_userCache.User?.PreferredStore.Province.ToApi() ?? ProvinceBC.BritishColumbia.ToApi());
            });

            return results?.Select(g => g.Select(a => new AdViewModel(a)).ToList()).ToList() ?? new List<List<AdViewModel>>(0);
        });
    }
}
