/*
 * Runs the app's sign-in lifecycle: account creation and sign-in through the SSO service, silent
 * token refresh, anonymous store sessions and sign-out. Each entry point first gets a user context
 * or token, then caches the user, loads settings and opens a server session through the API
 * gateway with network retries. Account creation and sign-in then load account details, the
 * preferred store, membership and tracking identifiers. EndSessionAsync is shared: sign-up and
 * sign-in call it before caching the new user, and call it with SSO sign-out when loading the
 * session fails. Every collaborator is resolved through DependencyService on each use, so the
 * class holds no state of its own.
 */
using Food.Definitions.Enums;
using Food.Services;
using JalbeRa.Definitions.Enums;
using AuthenticationType = Food.Definitions.Enums.AuthenticationType;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;
using Food.Definitions.Exceptions;
using Food.Application.Services;
using Food.Services.EnvironmentConfigs;
using Food.Application.Caches;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using Food.Services.Events;

namespace Food.Application.Services.Implementations
{
    public class AuthenticationService : IAuthenticationService
    {
        /// <summary>
        /// Each of these properties calls DependencyService.Get on every access rather than keeping
        /// a reference, so they resolve whatever registration is current at call time.
        /// </summary>
        static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();
        static Definitions.Gateways.IApiGateway _api => DependencyService.Get<Definitions.Gateways.IApiGateway>();
        static INetworkService _networkService => DependencyService.Get<INetworkService>();
        static IUserSettingsService _loadUserSettingsService => DependencyService.Get<IUserSettingsService>();
        static Caches.IUserCache _userCache => DependencyService.Get<Caches.IUserCache>();
        static IThreadService _threadService => DependencyService.Get<IThreadService>();
        static ISsoService _sso => DependencyService.Get<ISsoService>();
        static IEventsService _events => DependencyService.Get<IEventsService>();
        static IStoresService _stores => DependencyService.Get<IStoresService>();
        static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();
        static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
        static IAppContext _appContext => DependencyService.Get<IAppContext>();
        static IUserCacheService _userCacheService => DependencyService.Get<IUserCacheService>();
        static IStoresService _storesService => DependencyService.Get<IStoresService>();
        static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
        static IReportingErrorService _reportingService => DependencyService.Get<IReportingErrorService>();
        static IOrdersService _orderService => DependencyService.Get<IOrdersService>();
        static IPerformanceTrackingService _performanceTrackingService => DependencyService.Get<IPerformanceTrackingService>();
        static UseCases.Account.IRefreshAirMilesBalance _refreshAirMilesBalance => DependencyService.Get<UseCases.Account.IRefreshAirMilesBalance>();

        /// <summary>
        /// Signs the user up through SSO and, on success, builds a connected session the same way
        /// sign-in does, but without restoring stores from the cache. It returns (false, false)
        /// when sign-up yields no usable token. Any failure after the token is obtained signs out
        /// of SSO and rethrows.
        /// </summary>
        public async Task<AuthenticatedSessionModel> CreateAccountAsync(Type viewType)
        {
            // Account creation never uses biometry, so the type logged for performance tracking is
            // always All.
            var currentAuthenticationType = AuthenticationType.All;

            _performanceTrackingService.TrackLoginAttempt(currentAuthenticationType.ToString(), "Create Account");

            Food.Services.Implementations.UserContext result = null;
            try
            {
                // Sign-up runs on the main thread. Any exception is dropped here and shows up only
                // as a null result, which the token check below turns into a failed attempt.
                await _threadService.InvokeOnMainThreadAsync(async () =>
                {
                    result = await _sso.SignUpAsync();
                });
            }
            catch (Exception)
            {
            }

            // Covers both a null result, whether sign-up threw or returned nothing, and a token
            // that is empty or whitespace.
            if (string.IsNullOrWhiteSpace(result?.AccessToken))
            {
                _performanceTrackingService.TrackLoginResult(currentAuthenticationType.ToString(), false, "Create Account: AccessToken is null or empty");

                return new AuthenticatedSessionModel(false, false);
            }

            try
            {
                var isNewUser = false;
                // Unloads the previous user's settings and raises the signed-out event without
                // clearing the SSO cache, so the sign-up just completed is kept.
                await EndSessionAsync();

                await _userCache.CacheUserAsync(Food.Application.ViewModels.User.UserViewModel.Authenticated(
                    Definitions.Enums.AuthenticationStatus.Connected,
                    result.UserId,
                    result.AccessToken,
                    result.FirstName,
                    result.LastName,
                    result.Email)
                );

                await _loadUserSettingsService.LoadSettingsAsync();

                // Unlike sign-in, a terms-and-conditions exception is handled inside the lambda
                // and does not stop the flow: the browser opens and account details are still
                // loaded after the retry returns.
                await _networkService.RetryIfNeededAsync(async () =>
                {
                    try
                    {
                        isNewUser = await _api.LoadAuthenticatedSessionIdAsync();
                    }
                    catch (MustAcceptTermsAndConditionsException ex)
                    {
                        await _browser.OpenAsync(ex.WebViewToOpen, BrowserLaunchMode.External);
                        _trackingService.TrackOutboutLink(viewType, ex);
                    }
                });

                var accountUserDetails = await _userCacheService.GetAccountUserDetailsAsync();
                var details = accountUserDetails.details;
                var preferredStore = accountUserDetails.preferredStore;
                // The account's store is saved as the context store, with the loyalty program of
                // the account; a new account has no preferred store yet.
                await _userCache.SavePreferredStoreAndStoreLoyalty(preferredStore, null, details.StoreLoyalty);
                await _userCache.LoadMembershipDetailsAsync();

                // The product finder loads only when this app flag is set and the account details
                // report a connected status.
                if (_appContext.IsBranoZoOrSyveLin && details.AuthenticationStatus.IsConnected())
                {
                    await _userCache.LoadProductFinderAsync();
                }

                _trackingService.SetUserId();
                _trackingService.SetUserFidelityProgramm();
                _trackingService.SetUserSegmentFidelity();
                // This task is started and not awaited, so store-buyer tracking can finish after
                // the method returns; its errors go to the exception handling service.
                TrackIsStoreBuyer();
                _trackingService.TrackSignUp(viewType);

                _performanceTrackingService.TrackLoginResult(currentAuthenticationType.ToString(), true, string.Empty);
                
                _performanceTrackingService.TrackSessionStart(result.UserId.ToString());
                
                AppInsightsReportingService.SetUserId(result.UserId.ToString());

                return new AuthenticatedSessionModel(true, isNewUser);
            }
            catch (Exception ex)
            {
                // Any failure after the token was obtained signs out of SSO as well, so a later
                // sign-in starts from scratch. The exception is then rethrown to the caller.
                await EndSessionAsync(true);

                _performanceTrackingService.TrackLoginResult(currentAuthenticationType.ToString(), false, "Create Account: Load session failed");
                
                throw;
            }
        }

        /// <summary>
        /// Refreshes the token silently for an existing session and reopens the matching server
        /// session. It returns true only when SSO gives back a token and the session call
        /// completes; a missing result or any exception yields false.
        /// </summary>
        public async Task<bool> TryRefreshSessionAsync()
        {
            // A null user makes the status check null, and null is not true, so the method bails
            // out; a session status with a blank token does too.
            if (_userCache.User?.AuthenticationStatus.IsASession() is not true || string.IsNullOrWhiteSpace(_userCache.User?.AccessToken))
            {
                return false;
            }

            try
            {
                var result = await _sso.GetTokenSilentAsync(_userCache.AuthenticationType);

                if (result is not null)
                {
                    await _userCache.SaveAccessTokenAsync(result.AccessToken);

                    var user = _userCache.User;

                    // An anonymous user with a store id reopens the anonymous session for that
                    // store. Any other user, including an anonymous one without a store id,
                    // reopens the authenticated session.
                    if (user is not null && user.AuthenticationStatus == AuthenticationStatus.Anonymous &&
                        user.StoreId is long storeId)
                    {
                        await _networkService.RetryIfNeededAsync(async () =>
                        {
                            await _api.LoadAnonymousSessionIdAsync(storeId);
                        });
                    }
                    else
                    {
                        await _networkService.RetryIfNeededAsync(async () =>
                        {
                            await _api.LoadAuthenticatedSessionIdAsync();
                        });
                    }

                    return true;
                }
            }
            catch (Exception ex)
            {
            }

            return false;
        }


        /// <summary>
        /// Opens an anonymous server session for a store and caches an anonymous user carrying that
        /// store and its loyalty program. It returns false when any step inside the handled block
        /// fails.
        /// </summary>
        public async Task<bool> GetAnonymousSessionAsync(long? storeId)
        {
            var success = false;

            _performanceTrackingService.TrackLoginAttempt(AuthenticationType.All.ToString(), "Anonymous");
            
            // A null store id throws before the exception-handling wrapper, so the caller sees it.
            // The login attempt has already been tracked by then.
            if (storeId == null)
            {
                throw new NullReferenceException($"Unknown preferred store when trying to {nameof(GetAnonymousSessionAsync)}");
            }

            await _exceptionHandling.HandleAsync(async () =>
            {
                await _networkService.RetryIfNeededAsync(async () =>
                {
                    await _api.LoadAnonymousSessionIdAsync(storeId.Value);
                });

                var store = await _storesService.GetStoreAsync(storeId.Value);
                await _userCache.CacheUserAsync(
                    Food.Application.ViewModels.User.UserViewModel.Anonymous(AuthenticationStatus.Anonymous, store, store.LoyaltyProgram));

                // Set only after the session, the store lookup and the user caching have all
                // completed, so a failure at any earlier step leaves it false.
                success = true;
            });

            _performanceTrackingService.TrackLoginResult(AuthenticationStatus.Anonymous.ToString(), success, string.Empty);
         
            return success;
        }

        /// <summary>
        /// Signs in through SSO and builds an authenticated session while keeping the stores cached
        /// before sign-in. The third constructor argument of the result is true only when biometric
        /// data is missing.
        /// </summary>
        public async Task<AuthenticatedSessionModel> GetAuthenticatedSessionAsync(Type viewType, AuthenticationType authenticationType = AuthenticationType.All)
        {
            Food.Services.Implementations.UserContext? result = null;

            AuthenticationType currentAuthenticationType = AuthenticationType.All;
            // With biometry off the type is always All, whatever was passed. With it on, a
            // logged-in user's cached type wins. For example, EnableBiometry true, no logged-in
            // user and a Biometric argument gives Biometric.
            if (_env.EnableBiometry)
            {
                currentAuthenticationType = (_userCache.IsUserLoggedIn) ? _userCache.AuthenticationType : authenticationType;
            }

            _performanceTrackingService.TrackLoginAttempt(currentAuthenticationType.ToString(), "Login");

            try
            {
                await _threadService.InvokeOnMainThreadAsync(async () =>
                {
                    result = await _sso.SignInAsync(currentAuthenticationType);
                });
            }
            catch (BiometricDataNotFoundException ex)
            {
                await _reportingService.ReportAsync(ex);

                return new AuthenticatedSessionModel(false, false, true);
            }
            catch (Exception ex)
            {
                // Other sign-in errors are reported only; execution falls through to the token
                // check, which returns a failed session.
                await _reportingService.ReportAsync(ex);
            }

            if (string.IsNullOrWhiteSpace(result?.AccessToken))
            {
                return new AuthenticatedSessionModel(false, false);
            }

            try
            {
                var isNewUser = false;
                MinimalStoreModel contextStore = null;
                MinimalStoreModel preferredStore = null;

                // Both store ids are read before EndSessionAsync and the recaching that follows.
                // The looked-up stores are then passed into the new user, so a change of account
                // does not lose the store choice.
                if (_userCache?.PreferredStoreId is not null)
                {
                    var store = await _storesService.GetStoreAsync(_userCache.PreferredStoreId.Value);
                    preferredStore = new MinimalStoreModel(store);
                }

                if (_userCache?.ContextStoreId is not null)
                {
                    var store = await _storesService.GetStoreAsync(_userCache.ContextStoreId.Value);
                    contextStore = new MinimalStoreModel(store);
                }
                await EndSessionAsync();

                await _userCache.CacheUserAsync(Application.ViewModels.User.UserViewModel.Authenticated(
                    Definitions.Enums.AuthenticationStatus.Connected,
                    result.UserId,
                    result.AccessToken,
                    result.FirstName,
                    result.LastName,
                    result.Email,
                    preferredStore,
                    contextStore),
                    currentAuthenticationType
                ); 

                await _loadUserSettingsService.LoadSettingsAsync();

                // The session's answer tells whether the user is new. When the retried call returns
                // true (terms not yet accepted), sign-in reports failure and skips store, membership
                // and tracking loading, while the newly cached user stays in place.
                if (await _networkService.RetryIfNeededAsync<bool>(async () =>
                {
                    try
                    {
                        isNewUser = await _api.LoadAuthenticatedSessionIdAsync();
                        return false;
                    }
                    catch (MustAcceptTermsAndConditionsException ex)
                    {
                        // As at account creation the terms open in the external browser; without a
                        // session the sign-in ends unauthenticated.
                        await _browser.OpenAsync(ex.WebViewToOpen, BrowserLaunchMode.External);
                        _trackingService.TrackOutboutLink(viewType, ex);
                        return true;
                    }
                }))
                    return new AuthenticatedSessionModel(false, false);

                var accountUserDetails = await _userCacheService.GetAccountUserDetailsAsync();
                var details = accountUserDetails.details;
                preferredStore = accountUserDetails.preferredStore;
                // The stores that were restored into the new user are passed as the second
                // argument, next to the preferred store from the account details.
                await _userCache.SavePreferredStoreAndStoreLoyalty(preferredStore, _userCache.User?.PreferredStore, details.StoreLoyalty);
                await _userCache.LoadMembershipDetailsAsync();

                if (_appContext.IsBranoZoOrSyveLin && details.AuthenticationStatus.IsConnected())
                {
                    await _userCache.LoadProductFinderAsync();
                }

                // Status is taken from the account details only when the user has a primary card.
                // Otherwise it is forced to Connected.
                var statusResult = _userCache.User.PrimaryCard is not null && details is not null;
                _userCache.User.AuthenticationStatus = statusResult ? details.AuthenticationStatus : Definitions.Enums.AuthenticationStatus.Connected;
                // The AirMiles balance the card view shows, as the partner gives it while the member's sign-in to it lasts.
                await _refreshAirMilesBalance.ExecuteAsync();

                _trackingService.SetUserId();
                _trackingService.SetUserFidelityProgramm();
                _trackingService.SetUserSegmentFidelity();
                TrackIsStoreBuyer();
                _trackingService.TrackLogin(viewType);

                _performanceTrackingService.TrackLoginResult(currentAuthenticationType.ToString(), true, string.Empty);
                
                _performanceTrackingService.TrackSessionStart(result.UserId.ToString());

                AppInsightsReportingService.SetUserId(result.UserId.ToString());

                return new AuthenticatedSessionModel(true, isNewUser);
            }
            catch (Exception ex)
            {
                // Reached by failures after the token was obtained, but not by the
                // terms-and-conditions early return above, which leaves the new user cached.
                await EndSessionAsync(true);

                _performanceTrackingService.TrackLoginResult(currentAuthenticationType.ToString(), false, "load-session");
                throw;
            }
        }


        /// <summary>
        /// Runs in a fixed order: an optional SSO sign-out, then unloading user settings, then the
        /// signed-out event. The event is raised even when no session was active.
        /// </summary>
        public async Task EndSessionAsync(bool clearSsoCache = false)
        {
            if (clearSsoCache is true)
                await _sso.SignOutAsync();

            await _loadUserSettingsService.UnloadSettingsAsync();


            await _events.UserSignedOutAsync();
        }

        /// <summary>
        /// Sets the tracking buyer flag from whether the user has completed orders. Wrapping the
        /// lookup in the exception handling service stops an order-service error from reaching the
        /// sign-in flow.
        /// </summary>
        private async Task TrackIsStoreBuyer()
        {
            await _exceptionHandling.HandleAsync(async () =>
            {
                var isBuyerResult = await _orderService.HasCompletedOrdersAsync();
                _trackingService.SetUserBuyer(isBuyerResult);
            });
        }
    }
}
