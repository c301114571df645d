/*
 * Keeps an in-memory copy of all stores, keyed by id, and a per-store cache of special schedules,
 * each behind its own async lock. LoadAsync fills the store copy once: it fetches every store,
 * then writes service and category descriptions into each store's services. The getters, the local
 * search fallback and the context-store and store-change handlers all call LoadAsync first, so
 * they never see an unloaded copy. ClearDataAsync drops both caches so that the next call fetches
 * everything again.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;

namespace Food.Application.Services.Implementations;

public class StoresService : IStoresService
{
    /// <summary>
    /// Matches input that starts with letter, digit, letter, such as "H2X" or "H2X 1Y4". Anything
    /// after the third character is accepted.
    /// </summary>
    private static readonly Regex FirstHalfPostalCodeRegex = new("^[a-zA-Z]\\d[a-zA-Z].*$", RegexOptions.Compiled);

    /// <summary>
    /// Each lock lets one caller at a time into its cache. ClearDataAsync takes both of them,
    /// stores first.
    /// </summary>
    private readonly AsyncLock _storesLock = new(1);
    private readonly AsyncLock _specialSchedulesLock = new(1);

    /// <summary>
    /// Null means the stores are not loaded. LoadAsync fills this field and ClearDataAsync resets
    /// it.
    /// </summary>
    private Dictionary<long, StoreModel> _stores;
    private Dictionary<long, List<StoreSpecialScheduleModel>> _specialSchedules = new(0);

    /// <summary>
    /// These services are looked up through DependencyService on every access and are not kept in
    /// fields.
    /// </summary>
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IExceptionHandlingService _exceptionHandlingService => DependencyService.Get<IExceptionHandlingService>();
    private static IAuthenticationService _authenticationService => DependencyService.Get<IAuthenticationService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();

    public async Task<IReadOnlyDictionary<long, StoreModel>> GetStoresAsync()
    {
        await LoadAsync();

        return _stores;
    }

    public async Task<StoreModel> GetStoreAsync(long storeId)
    {
        await LoadAsync();

        // An unknown id gives null rather than throwing.
        _stores.TryGetValue(storeId, out var result);

        return result;
    }

    public async Task SetContextStoreAsync(long storeId)
    {
        // Picking the store that is already the context store does nothing.
        if (storeId == _userCache.ContextStoreId)
        {
            return;
        }

        var currentStore = await GetStoreAsync(storeId)
            ?? throw new KeyNotFoundException("Invalid store id");

        // Anonymous users get no saved preference. For them, only the id check above is done.
        if (_userCache.User?.IsAuthenticated == true)
        {
            await _userCache.SavePreferredStoreAndStoreLoyalty(
                new MinimalStoreModel(currentStore),
                _userCache.User?.PreferredStore,
                currentStore.LoyaltyProgram);
        }
    }

    public async Task<List<StoreModel>> SearchStoresAsync(string input)
    {
        var tasks = new List<Task<List<StoreModel>>>(2);

        // Input that looks like a postal code makes a single postal-code search. Any other input
        // is treated as a city name.
        if (FirstHalfPostalCodeRegex.IsMatch(input))
        {
            var searchInputModel = new StoreSearchInputModel
            {
                PostalCode = input
            };

            tasks.Add(_api.SearchStoresAsync(searchInputModel));
        }
        else
        {
            var qcSearchInputModel = new StoreSearchInputModel
            {
                Province = "QC",
                City = input
            };

            var onSearchInputModel = new StoreSearchInputModel
            {
                Province = "ON",
                City = input
            };

            // The app decides which province is searched. Any other app searches both provinces at
            // the same time.
            if (_appContext.IsSyveLinApp)
            {
                tasks.Add(_api.SearchStoresAsync(qcSearchInputModel));
            }
            else if (_appContext.IsBranoZoApp)
            {
                tasks.Add(_api.SearchStoresAsync(onSearchInputModel));
            }
            else
            {
                tasks.Add(_api.SearchStoresAsync(qcSearchInputModel));
                tasks.Add(_api.SearchStoresAsync(onSearchInputModel));
            }
        }

        List<StoreModel> stores = null;
        await _exceptionHandlingService.HandleAsync(async () =>
        {
            // DistinctBy keeps the first store for each id. A store returned by both province
            // searches therefore appears once.
            var results = await Task.WhenAll(tasks);
            // In some cases we can have duplicates
            stores = results?.SelectMany(x => x).DistinctBy(x => x.Id).ToList();
        });

        // If the API calls fail or find nothing, the locally cached stores are filtered with
        // IsMatch instead.
        if (stores == null || !stores.Any())
        {
            await LoadAsync();
            stores = _stores.Values.Where(store => IsMatch(input, store)).ToList();
        }

        return stores;
    }

    public async Task<List<StoreSpecialScheduleModel>> GetStoreSpecialSchedules(long storeId)
    {
        using (await _specialSchedulesLock.LockAsync())
        {
            // Schedules are fetched once per store. Later calls return the same cached list.
            if (_specialSchedules.TryGetValue(storeId, out var specialSchedules))
            {
                return specialSchedules;
            }

            await _exceptionHandlingService.HandleAsync(async () =>
            {
                specialSchedules = await _api.GetStoreSpecialSchedules(storeId);
            });

            // A null result is not cached, so the next call for that store asks the API again.
            if (specialSchedules != null)
            {
                _specialSchedules.Add(storeId, specialSchedules);
            }

            return specialSchedules;
        }
    }

    public async Task LoadAsync()
    {
        // Concurrent callers wait here. The first one loads, and the rest return at the null
        // check.
        using var _ = await _storesLock.LockAsync();
        if (_stores != null)
        {
            return;
        }

        // A null API result caches an empty dictionary, so the stores are not fetched again until
        // ClearDataAsync runs.
        _stores = (await _api.GetAllStoresAsync())?.ToDictionary(store => store.Id) ?? new Dictionary<long, StoreModel>(0);
        try
        {
            await FillStoreServiceDescriptions();
        }
        catch
        {
            // Resetting to null lets a later LoadAsync retry the whole load instead of keeping
            // stores without descriptions.
            _stores = null;
            throw;
        }
    }

    public async Task ClearDataAsync()
    {
        using var _ = await _storesLock.LockAsync();
        using var __ = await _specialSchedulesLock.LockAsync();

        _specialSchedules.Clear();
        _stores = null;
    }

    public async Task HandleStoreChange()
    {
        if (_userCache.User?.AuthenticationStatus == AuthenticationStatus.Authenticated)
        {
            await _api.ClearSessionAsync();
        }

        // This needs a known preferred store id. The session is cleared before this check is made.
        if (_userCache.PreferredStoreId is not { } preferredStoreId)
        {
            throw new InvalidOperationException("Cannot handle change to a null/unknown store id");
        }

        var preferredStore = await GetStoreAsync(preferredStoreId);
        // A preferred id that is not among the loaded stores ends here without an anonymous
        // session.
        if (preferredStore is not null)
        {
            await _authenticationService.GetAnonymousSessionAsync(preferredStore.Id);
        }
    }

    private bool IsMatch(string input, StoreModel store)
    {
        // Matches when the postal code starts with the input or the city contains it, ignoring
        // case. For example, "h2x" matches postal code "H2X 1Y4", and "val" matches the city
        // "Laval".
        return store.PostalCode?.StartsWith(input, StringComparison.InvariantCultureIgnoreCase) == true
            || store.City?.Contains(input, StringComparison.InvariantCultureIgnoreCase) == true;
    }

    private async Task FillStoreServiceDescriptions()
    {
        // ToDictionary throws on a repeated key, so duplicates are removed first.
        var servicesDescriptions = await _api.GetAllStoreServicesAsync();
        //api sometimes return duplicated (SANLIS-123)
        var servicesDictionary = servicesDescriptions.DistinctBy(service => service.ValroliaServiceId)
            .ToDictionary(service => service.ValroliaServiceId);

        var serviceCategoriesDescriptions = await _api.GetAllStoreServiceCategoriesAsync();
        //api sometimes return duplicated (SANLIS-123)
        var serviceCategories = serviceCategoriesDescriptions.DistinctBy(category => category.CategoryId)
            .ToDictionary(category => category.CategoryId);

        // Each store's Services is enumerated as key-value pairs whose key is the service id. The
        // description objects are changed in place. A service whose id or category has no
        // description keeps its current values.
        foreach (var service in _stores.Values.SelectMany(store => store.Services))
        {
            if (servicesDictionary.TryGetValue(service.Key, out var serviceDescription)
            && serviceCategories.TryGetValue(serviceDescription.CategoryId, out var category))
            {
                service.Value.Description = serviceDescription.Description;
                service.Value.CategoryDescription = category.Description;
            }
        }
    }
}
