namespace Food.Application.UseCases.Stores.Implementation;

public class SavePreferredStore : ISavePreferredStore
{
    private static IUserCache _userCache =>
        DependencyService.Get<IUserCache>();
    private static IAppContext _appContext =>
        DependencyService.Get<IAppContext>();
    private static IApiGateway _api =>
        DependencyService.Get<IApiGateway>();
    private static IStoresService _storesService =>
        DependencyService.Get<IStoresService>();
    private static IEventsService _eventsService =>
        DependencyService.Get<IEventsService>();
    private static Services.ICartService _cartService =>
        DependencyService.Get<Services.ICartService>();

    public async Task ExecuteAsync(StoreViewModel store)
    {
        // Copies only the address fields needed for the minimal stored form.
        var storeDetails = new MinimalStoreModel(
            store.Id,
            store.Name,
            store.CivicAddress,
            store.Street,
            store.City,
            store.Province,
            store.PostalCode);

        // A signed-in user's preferred store is kept by the server as well.
        if (_userCache.User?.IsAuthenticated is true)
            await _api.SetPreferredStoreAsync(store.Id);

        // The user's current context store is passed alongside the new preferred store and its
        // loyalty program; a user with no context store yet (a new account) works in the store chosen.
        await _userCache.SavePreferredStoreAndStoreLoyalty(_userCache.User.ContextStore ?? storeDetails, storeDetails, store.LoyaltyProgram);

        // A visitor's (no account's) session is opened for its store: one already in a session gets a new one for the
        // new store.
        if (_userCache.User?.AuthenticationStatus is Food.Definitions.Enums.AuthenticationStatus.Anonymous && !_userCache.IsUserLoggedIn)
            await _storesService.HandleStoreChange();

        // The product finder is reloaded only for this app context and an authenticated user; a
        // null user skips it.
        if (_appContext.IsBranoZoOrSyveLin && _userCache.User?.IsAuthenticated is true)
            await _userCache.LoadProductFinderAsync();
            
        // The server's cart is the new store's: the cart loaded for the store before is loaded again, and the views
        // made for the store before (the feed's sections and cart count, the flyer) load the new store's.
        await _cartService.LoadAsync(true);
        await _eventsService.StoreChangedAsync();
    }
}
