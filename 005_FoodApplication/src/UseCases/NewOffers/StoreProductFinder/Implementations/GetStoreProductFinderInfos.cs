/*
 * Builds the store product finder view model. It loads the user's preferred store when the user
 * has a store id, works out whether that store is open now, decides whether the product finder is
 * offered and prepares today's schedule parts. The store fetch goes through the network service's
 * retry wrapper, and the work runs inside Task.Run.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Offers.StoreProductFinder;
using Food.Application.ViewModels.Stores;
using Food.Services;
using JalbeRa.Services;
using System.Threading;

namespace Food.Application.UseCases.NewOffers.StoreProductFinder.Implementations
{
    public class GetStoreProductFinderInfos : IGetStoreProductFinderInfos
    {
        /// <summary>
        /// UserCache
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>()!;

        /// <summary>
        /// AppContext
        /// </summary>
        private static IAppContext _appContext => DependencyService.Get<IAppContext>()!;

        /// <summary>
        /// Stores Service
        /// </summary>
        private static IStoresService _storesService => DependencyService.Get<IStoresService>()!;

        /// <summary>
        /// Network Service
        /// </summary>
        private static INetworkService _networkService => DependencyService.Get<INetworkService>()!;

        /// <inheritdoc />
        public async Task<StoreProductFinderViewModel> ExecuteAsync(
            CancellationToken cancellationToken)
        {
            return await Task.Run(async () =>
            {
                var storeProductFinderViewModel = new StoreProductFinderViewModel();

                // Without a store id, no request is made and UserStore and IsStoreOpen keep their
                // default values.
                if (_userCache.User?.StoreId is not null)
                {
                    var store = await _networkService.RetryIfNeededAsync(async () => new StoreViewModel(await _storesService.GetStoreAsync(_userCache.User!.PreferredStore.Id)), cancellationToken);

                    storeProductFinderViewModel.UserStore = store;
                    // Runs after UserStore is assigned, and the time passed is UTC.
                    storeProductFinderViewModel.IsStoreOpen = storeProductFinderViewModel.CheckIsStoreOpen(DateTime.UtcNow);
                }

                // Both conditions must hold: the app context flag and a non-empty product finder
                // webview URL.
                storeProductFinderViewModel.StoreHasProductFinder = _appContext.IsBranoZoOrSyveLin && !string.IsNullOrEmpty(_userCache.User?.ProductFinderWebviewUrl);
                // Runs whether or not a store was loaded.
                storeProductFinderViewModel.BuildTodayScheduleTimeParts();

                return storeProductFinderViewModel;
            }, cancellationToken);
        }
    }
}
