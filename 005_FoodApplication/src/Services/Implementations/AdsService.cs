/*
 * Fetches ad groups for the user's province once, stores them in the ads cache and hands each
 * group back as an ObservableCollection. Later calls skip the network and rebuild the collections
 * from the cached lists.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Extensions;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Ads;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations
{
    public class AdsService : IAdsService
    {
        /// <summary>
        /// These properties resolve through DependencyService on every access rather than holding
        /// an instance.
        /// </summary>
        private static IUserCache _userCache => Microsoft.Maui.Controls.DependencyService.Get<IUserCache>();
        private static INetworkService _networkService => Microsoft.Maui.Controls.DependencyService.Get<INetworkService>();
        private static IAdsCache _adsCache => Microsoft.Maui.Controls.DependencyService.Get<IAdsCache>();

        private static IApiGateway _api => Microsoft.Maui.Controls.DependencyService.Get<IApiGateway>();

        public async Task<List<ObservableCollection<AdViewModel>>> GetAds(CancellationToken cancellationToken)
        {
            List<List<AdViewModel>> result = new List<List<AdViewModel>>(0);
            if (_adsCache.Ads == null)
            {
                // When the user or its context store is null, province 1 is sent. The call is
                // retried through the network service.
                var ads = await _networkService.RetryIfNeededAsync(() => _api.GetAdsAsync(_userCache.User?.ContextStore?.Province.ToApi() ?? 1, cancellationToken), cancellationToken);
                // A null response becomes an empty list that is still cached, so later calls will
                // not refetch.
                result = ads == null ? new List<List<AdViewModel>>(0) : ads.Select(group => group.Select(a => new AdViewModel(a)).ToList()).ToList();
                _adsCache.Ads = result;
            }
            else
            {
                result = _adsCache.Ads;
            }

            // Each group is copied into a fresh ObservableCollection, so changes to the returned
            // collections do not alter the cached lists.
            return result.Select(group => new ObservableCollection<AdViewModel>(group)).ToList();
        }
    }
}
