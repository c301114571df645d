/*
 * Wraps the store's web and mobile HTTP APIs for the app, on top of Flurl with Newtonsoft JSON.
 * Each public method takes a client from Clients by session kind (web or mobile, anonymous,
 * authenticated, maybe authenticated, biometric), builds a route with the current language in it,
 * sends the request and converts the returned API model into a business model. Every call runs
 * through HandleHttpExceptionsAsync, which maps Flurl failures to the app's exceptions and
 * refreshes an expired session once. Many methods first catch specific statuses themselves and
 * match server error codes to domain exceptions, rethrowing the rest to that mapping. A static
 * constructor sets the JSON and handler defaults shared by all clients, and the sign-out event
 * resets the clients.
 */
using Flurl.Http;
using Flurl.Http.Configuration;
using Flurl.Http.Newtonsoft;
using Food.Definitions;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Aisles;
using Food.Definitions.Models.Ads;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Models.Favourites;
using Food.Definitions.Models.Orders;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.Stores;
using Food.Gateway.APIClient.Enums;
using Food.Gateway.APIClient.FlurlConfigs;
using Food.Gateway.APIClient.Gateways.Ads.Models;
using Food.Gateway.APIClient.Gateways.Models.WebViews;
using Food.Gateway.APIClient.Gateways.Orders.Models;
using Food.Gateway.APIClient.Models;
using Food.Gateway.APIClient.Models.Account;
using Food.Gateway.APIClient.Models.Aisles;
using Food.Gateway.APIClient.Models.Biometric;
using Food.Gateway.APIClient.Models.Cart;
using Food.Gateway.APIClient.Models.Coupons;
using Food.Gateway.APIClient.Models.Favourites;
using Food.Gateway.APIClient.Models.Products;
using Food.Gateway.APIClient.Models.Stores;
using Food.Gateway.APIClient.Models.Wallet;
using Food.Gateway.APIClient.Models.WebViews;
using Food.Services;
using Food.Services.AppConfigs;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Food.Services.ProxySettings;
using Microsoft.Maui.Controls;
using JalbeRa;
using JalbeRa.Definitions;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using System.Diagnostics;
using System.Net;
using System.Net.Http;
using System.Runtime.CompilerServices;
using static Food.Gateway.APIClient.Gateways.Ads.Models.AdApiModel;
using ExtensionMethods = Flurl.Http.Newtonsoft.ExtensionMethods;

namespace Food.Gateway.APIClient.Gateways;

public partial class ApiGateway : IApiGateway, IDisposable
{
    public const string SessionCookieName = "JSESSIONID";

    /// <summary>
    /// Resolved from DependencyService on each access and null when nothing is registered;
    /// LoadAuthenticatedSessionIdAsync reads its access token through ?. for that case.
    /// </summary>
    protected static IAppGatewayUserContext _appGatewayUserContext => DependencyService.Get<IAppGatewayUserContext>();

    /// <summary>
    /// Holds the per-session Flurl clients used by every request method below; ClearSessionAsync
    /// resets them on sign-out.
    /// </summary>
    public FlurlClients Clients { get; } = new FlurlClients();

    /// <summary>
    /// Rebuilt on every read from the clients' current cookies. Name, value and path are copied,
    /// and each cookie's domain is the host of the URL it came from.
    /// </summary>
    public IEnumerable<Cookie> Cookies => Clients.Cookies
        .Select(x => new Cookie(x.Name, x.Value, x.Path, x.OriginUrl.Host));

    static ApiGateway()
    {
        // Global defaults for every Flurl client: camelCase property names, null properties left
        // out of request bodies, and unknown response members ignored. They apply to clients built
        // afterwards, so they sit in the static constructor, which runs before any instance can
        // build a request.
        ExtensionMethods.UseNewtonsoft(FlurlHttp.Clients, new JsonSerializerSettings
        {
            Formatting = Formatting.None,
            MissingMemberHandling = MissingMemberHandling.Ignore,
            NullValueHandling = NullValueHandling.Ignore,
            ContractResolver = new DefaultContractResolver
            {
                NamingStrategy = new CamelCaseNamingStrategy()
            }
        }).WithDefaults(flurlClientBuilder => flurlClientBuilder
            .ConfigureInnerHandler(httpClientHandler =>
            {
                // Each client's handler takes the proxy returned by the proxy provider when the
                // client is built.
                httpClientHandler.UseProxy = true;
                // _proxyInfoProvider is resolved from DependencyService at this moment, so a
                // provider must be registered before the first client is built.
                httpClientHandler.Proxy = _proxyInfoProvider.GetProxySettings();
            })
            .AddMiddleware(() => new HttpErrorSimulationHandler()));
    }

    /// <summary>
    /// Answers a request whose path holds a key of the HTTP error simulation (debug page) with that
    /// simulated status, the message in the server's error body; other requests reach the server.
    /// </summary>
    private class HttpErrorSimulationHandler : DelegatingHandler
    {
        /// <summary>
        /// When no IHttpErrorSimulationMode is registered, or it returns null for the path, the
        /// pattern fails and the request goes to the server. The fake body copies the
        /// errors/code/message shape that TryParseError and the ErrorResponseApiModel readers
        /// parse. A simulated 400 with message "Bad" therefore surfaces as a BadRequestException,
        /// just as a real one would.
        /// </summary>
        protected override Task<HttpResponseMessage> SendAsync(HttpRequestMessage request, CancellationToken cancellationToken)
            => DependencyService.Get<IHttpErrorSimulationMode>()?.GetErrorToSimulate(request.RequestUri!.AbsolutePath, []) is { } error
                ? Task.FromResult(new HttpResponseMessage((HttpStatusCode)error.Status)
                {
                    RequestMessage = request,
                    Content = new StringContent(JsonConvert.SerializeObject(new { errors = new[] { new { code = $"{error.Status}", message = error.Msg } } }))
                })
                : base.SendAsync(request, cancellationToken);
    }

    public ApiGateway()
    {
        // Every instance subscribes, so a sign-out resets this gateway's clients. The matching
        // unsubscribe is in Dispose.
        _events.OnUserSignedOut += ClearSessionAsync;
    }

    void IDisposable.Dispose()
    {
        // Detaches the handler so the events service stops calling into this instance after it is
        // disposed.
        _events.OnUserSignedOut -= ClearSessionAsync;
    }

    public Task ClearSessionAsync()
    {
        // The reset is synchronous; the completed task only fits the asynchronous event signature.
        Clients.ResetClients();

        return Task.CompletedTask;
    }

    #region -- Private fields --

    /// <summary>
    /// Each of these properties calls DependencyService.Get on every access, so they use whatever
    /// is registered at call time and the gateway holds none of these services as state.
    /// </summary>
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IReportingErrorService _errorReporting => DependencyService.Get<IReportingErrorService>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static IAuthenticationService _authenticationService => DependencyService.Get<IAuthenticationService>();
    private static IAppConfigsService _appConfigsService => DependencyService.Get<IAppConfigsService>();
    private static IProxyInfoProvider _proxyInfoProvider => DependencyService.Get<IProxyInfoProvider>();

    #endregion -- Private fields --

    #region -- Propreties --

    /// <summary>
    /// Read again for every request, so routes follow a language change without rebuilding the
    /// clients. A French language gives "fr", as in "api/web/v1/fr/carts".
    /// </summary>
    public string Lang => _translateService.Language.TwoLetterISOLanguageName;

    #endregion -- Propreties --

    #region -- Propreties - Mocked components --

    /// <summary>
    /// To be used during unit tests to easily test specific behaviours of the fake api gateway.
    /// </summary>
    public bool IsFakeApiGateway => false;

    #endregion -- Propreties - Mocked components --

    #region -- Private methods --

    /// <summary>
    /// Wraps a call with no result into one returning true, so both kinds share the single mapping
    /// path. callingMethod is forwarded, so debug logs name the public method, not this wrapper.
    /// </summary>
    internal async Task HandleHttpExceptionsAsync(Func<Task> func,
        bool promptUserForRetry = true,
        bool handleExpiredSessions = true,
        [CallerMemberName] string callingMethod = "")
        => await HandleHttpExceptionsAsync(async () => { await func(); return true; },
                promptUserForRetry,
                handleExpiredSessions,
                callingMethod);

    /// <summary>
    /// Runs a server call and turns Flurl's failures into the app's exceptions. A cancelled call
    /// surfaces as TaskCanceledException and a call without any answer as
    /// NetworkUnavailableException. A 401 on a session call refreshes the session once and runs the
    /// call again; when that fails too, the session has expired. Other statuses: 400
    /// BadRequestException, 401 UnauthorizedException, 5xx (and timeouts) ServerException, any
    /// other UnhandledHttpErrorException, which is also raised to the events service. The server
    /// and network exceptions ask the network service to prompt the user for a retry when
    /// promptUserForRetry is set. Exceptions a call maps itself pass through unchanged.
    /// </summary>
    private async Task<T> HandleHttpExceptionsAsync<T>(Func<Task<T>> func,
        bool promptUserForRetry = true,
        bool handleExpiredSessions = true,
        [CallerMemberName] string callingMethod = "")
    {
        try
        {
            // Only FlurlHttpException and its subtypes are caught below. Domain exceptions that
            // callers throw from their own catch blocks pass through unchanged.
            return await func();
        }
        catch (FlurlHttpTimeoutException ex)
        {
            // This clause comes before the general FlurlHttpException clauses because a timeout is
            // also a FlurlHttpException with no status. Here it counts as a server failure, not as
            // a lost network.
            DebugLog("Timeout", ex, callingMethod);
            throw new ServerException(ex, ex.Message, promptUserForRetry);
        }
        catch (FlurlHttpException ex) when (ex.InnerException is OperationCanceledException canceledException)
        {
            // A cancelled request also has no status, so this filter must come before the
            // null-status clause. Otherwise a cancellation would be reported as a network outage
            // with a retry prompt.
            throw canceledException;
        }
        catch (FlurlHttpException ex) when (ex.StatusCode is null)
        {
            // No status at all means no HTTP answer arrived, for example DNS or connection
            // failures.
            DebugLog("No response", ex, callingMethod);
            throw new NetworkUnavailableException(ex, promptUserForRetry);
        }
        catch (FlurlHttpException ex) when (ex.StatusCode == 401 && handleExpiredSessions)
        {
            // Reached only when handleExpiredSessions is true. The rerun passes false, so a second
            // 401 falls to the general clause as UnauthorizedException and is converted below.
            // This limits each call to one refresh.
            DebugLog("Unauthorized, refreshing the session", ex, callingMethod);

            // When the refresh fails, the parsed server error text becomes the
            // SessionExpiredException message.
            if (!await _authenticationService.TryRefreshSessionAsync())
                throw new SessionExpiredException(ex, await TryParseError(ex));

            try
            {
                // The rerun goes through the full mapping again, so a timeout or 5xx on the second
                // attempt still becomes a ServerException, with the same retry prompt flag.
                return await HandleHttpExceptionsAsync(func, promptUserForRetry, false, callingMethod);
            }
            catch (UnauthorizedException unauthorized)
            {
                throw new SessionExpiredException(unauthorized, unauthorized.Message);
            }
        }
        catch (FlurlHttpException ex)
        {
            // Callers' own catch blocks rethrow unmatched statuses with throw;, so those land here
            // too. For example, a 403 from DeleteAccountAsync without a known code becomes
            // UnhandledHttpErrorException.
            var message = await TryParseError(ex);
            DebugLog(message, ex, callingMethod);

            switch (ex.StatusCode)
            {
                case 400:
                    throw new BadRequestException(ex, message);
                case 401:
                    throw new UnauthorizedException(ex, message);
                // Relational pattern: 500, 502, 503 and any higher status map to ServerException.
                // A 403, 404, 409 or other status leaves the switch.
                case >= 500:
                    throw new ServerException(ex, message, promptUserForRetry);
            }

            var unhandled = new UnhandledHttpErrorException(ex, message);
            // The event is awaited before the throw, so a slow subscriber delays the exception
            // reaching the caller.
            await _events.UnhandledHttpError(unhandled);
            throw unhandled;
        }
    }

    /// <summary>
    /// Runs the call again while it fails with a ServerException, at most retryCount more times;
    /// the last failure is thrown.
    /// </summary>
    private static async Task<T> RetryOnServerException<T>(Func<Task<T>> func, int retryCount)
    {
        // Example with retryCount 3: failures with ServerException at retry 0, 1 and 2 are
        // swallowed by the filter. At retry 3 the filter no longer matches, so the fourth failure
        // propagates. Any other exception type ends the loop at once, and retryCount 0 means a
        // single attempt.
        for (var retry = 0; ; retry++)
        {
            try
            {
                return await func();
            }
            catch (ServerException) when (retry < retryCount)
            {
            }
        }
    }

    /// <summary>
    /// Conditional("DEBUG") removes the calls, including evaluation of their arguments, from builds
    /// without DEBUG defined.
    /// </summary>
    [Conditional("DEBUG")]
    private static void DebugLog(string message, FlurlHttpException exception, string methodName)
        => Console.WriteLine($"{nameof(ApiGateway)}.{methodName}: {message}: {exception.Message}");

    private static async Task<string> TryParseError(FlurlHttpException ex)
    {
        // The raw body of the failed response is the fallback result whenever it is not the
        // expected error JSON.
        var responseBody = await ex.GetResponseStringAsync();
        var result = responseBody;
        try
        {
            // Example: {"errors":[{"code":"E1","message":"Bad"},{"code":"E2","message":"Worse"}]}
            // gives "\n\tE1 Bad\n\tE2 Worse". An empty or missing errors list keeps the raw body,
            // and a parse failure is swallowed by the empty catch with the same outcome.
            var error = Newtonsoft.Json.JsonConvert.DeserializeObject<ErrorResponseApiModel>(responseBody);
            var errors = error?.Errors?.Select(x => $"{x.Code} {x.Message}").ToList();
            if (errors?.Any() ?? false)
                result = $"\n\t{string.Join("\n\t", errors)}";
        }
        catch { }
        return result ?? responseBody;
    }

    #endregion -- Private methods --

    #region -- Account --

    public async Task<LatestVersionModel> GetLatestVersionAsync(CancellationToken cancellationToken = default)
    {
        // Uses the anonymous mobile session, so expired-session handling is off: a 401 maps
        // straight to UnauthorizedException instead of triggering a refresh.
        var response = await HandleHttpExceptionsAsync(async ()
            => await Clients.MobileAnonymousSession("api/mobile/version")
                .GetJsonAsync<LatestVersionResponseModel>(cancellationToken: cancellationToken),
            true,
            false);

        return response.ToModel();
    }

    public async Task LoadAnonymousSessionIdAsync(long storeId)
    {
        // Up to four POSTs: the first attempt plus three retries on ServerException. Session
        // handling is off because this call establishes the anonymous session. storeId goes in a
        // camelCase JSON body.
        await RetryOnServerException(() => HandleHttpExceptionsAsync(()
            => Clients.WebAnonymousSession($"api/web/v1/{Lang}/web-session")
                .PostJsonAsync(new { storeId }),
            true,
            false)
    , 3);
    }

    public async Task<bool> LoadAuthenticatedSessionIdAsync()
    {
        // Also retried up to three times on ServerException, and here a 401 maps to
        // UnauthorizedException without a refresh. The bearer token comes from the user context.
        return await RetryOnServerException(async () => await HandleHttpExceptionsAsync(async ()
            =>
        {
            try
            {
                var result = await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/web-session")
                    .WithOAuthBearerToken(_appGatewayUserContext?.AccessToken)
                    .PostJsonAsync(new { })
                    .ReceiveJson<AuthenticatedUserDetailsApiModel>();

                // True when the response carries any NewUser value; false when that value is
                // absent or the body parses to null.
                return result?.NewUser != null;
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 500)
            {
                // A 500 with WAPIESES006 is reported to the error service and not thrown.
                // Execution then reaches the final return false, so the call ends without error
                // and without a new user. Any other 500 is rethrown and, once mapped to
                // ServerException, retried by RetryOnServerException.
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIESES006", out ErrorMessageModel cartError))
                    await _errorReporting.ReportAsync(new ServerException(ex, cartError.Message));
                else
                    throw;
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                // WAPIESES001 yields true, the same result as a response with NewUser set.
                if (response.TryGetErrorByCode("WAPIESES001", out ErrorMessageModel _))
                    return true;

                // The error message is parsed as an absolute URI. A message that is not one makes
                // new Uri throw UriFormatException, which passes through the wrapper unmapped.
                if (response.TryGetErrorByCode("TermsAndConditionsNotAccepted", out ErrorMessageModel termsAndConditionsError))
                    throw new MustAcceptTermsAndConditionsException(new Uri(termsAndConditionsError.Message));

                throw;
            }
            return false;
        },
        true,
        false)
    , 3);
    }

    public async Task<(AccountUserDetailsModel UserDetails, long? StoreId, LoyaltyProgramEnum LoyaltyProgram)> GetAccountUserDetailsAsync(CancellationToken cancellationToken = default)
    {
        // Default flags apply: the retry prompt is on, and a 401 triggers one session refresh and
        // a rerun.
        var response = await HandleHttpExceptionsAsync(async ()
            => await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/accounts")
                .SetQueryParam("informationType", "USER_DETAILS")
                .GetJsonAsync<UserDetailsApiModel>(cancellationToken: cancellationToken));

        // The conversion returns the user details, the account's store id (nullable) and its
        // loyalty program together.
        return response.ToBusiness();
    }

    public async Task DeleteAccountAsync(CancellationToken cancellationToken = default)
    {
        // Each status branch reads the error list and maps only its own codes. A code under
        // another status is not matched: WAPIEACC006 under a 400 is rethrown and becomes
        // BadRequestException.
        await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/accounts")
                    .SetQueryParam("deleteRequestType", "DELETE_ACCOUNT")
                    .DeleteAsync(cancellationToken: cancellationToken);
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("LoyaltyProgramNotSupported", out ErrorMessageModel error))
                    throw new LoyaltyProgramNotSupportedException(error.Message, ex);

                throw;
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 403)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("InvalidCardNumber", out ErrorMessageModel error))
                    throw new InvalidCardException(error.Message, ex);

                throw;
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 404 || ex.StatusCode == 500)
            {
                // 404 and 500 share this code lookup. When no code matches, a 404 becomes
                // UnhandledHttpErrorException in the wrapper and a 500 becomes ServerException.
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIEACC006", out ErrorMessageModel error))
                    throw new UnableToDeleteAccountException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD007", out error))
                    throw new MissingValroliaClientIdException(error.Message, ex);

                throw;
            }
        });
    }

    #endregion -- Account --

    #region -- Cards --

    public async Task<MembershipModel?> GetCardsAsync(CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                // Under 400 or 403, either WAPIECRD009 or InvalidCardNumber makes the inner call
                // return null instead of throwing. Other codes are rethrown.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards")
                    .GetJsonAsync<GetCardsResponseApiModel>(cancellationToken: cancellationToken);
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400 || ex.StatusCode == 403)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIECRD009", out ErrorMessageModel _)
                    || response.TryGetErrorByCode("InvalidCardNumber", out _))
                    return null;

                throw;
            }
        });

        // The ?. keeps that null, so callers get no membership rather than an error.
        return result?.ToBusiness();
    }

    public async Task<CardValidationResponseModel?> ValidateCardAsync(string cardNumber, string postalCode, CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                // Card number and postal code travel as query parameters named card-number and
                // postal-code; there is no request body.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards/validate")
                    .SetQueryParam("card-number", cardNumber)
                    .SetQueryParam("postal-code", postalCode)
                    .GetJsonAsync<ValidateCardResponseApiModel>(cancellationToken: cancellationToken);
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                // The codes are checked in this order, and the first match wins if the server
                // sends several.
                if (response.TryGetErrorByCode("WAPIECRD004", out ErrorMessageModel error))
                    throw new AccountAlreadyHasCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD006", out error))
                    throw new PostalCodeDoesNotMatchCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD008", out error))
                    throw new InvalidCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD010", out error))
                    throw new LinkCardToAccountGenericException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD012", out error))
                    throw new CardAlreadyLinkedToAnotherAccountException(error.Message, ex);

                throw;
            }
        });

        return result?.ToBusiness();
    }

    public async Task<MembershipModel?> LinkDortevikCardAsync(string cardNumber, string postalCode, int birthYear, CardAddressModel address, bool consentToCommunications)
    {
        var result = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                var request = Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards/link");
                // A blank or whitespace postal code is sent as null, which the global
                // NullValueHandling.Ignore drops from the JSON. The field is then absent rather
                // than empty.
                var body = new
                {
                    address = CardAddressApiModel.FromBusiness(address),
                    cardNumber,
                    postalCode = string.IsNullOrWhiteSpace(postalCode) ? null : postalCode,
                    personalInfo = new PersonalInfoApiModel { BirthYear = birthYear },
                    consentToCommunications
                };

                return await request.PostJsonAsync(body)
                    .ReceiveJson<GetCardsResponseApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIECRD004", out ErrorMessageModel error))
                    throw new AccountAlreadyHasCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD006", out error))
                    throw new PostalCodeDoesNotMatchCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD008", out error))
                    throw new InvalidCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD012", out error))
                    throw new CardAlreadyLinkedToAnotherAccountException(error.Message, ex);

                throw;
            }
        });

        return result?.ToBusiness();
    }

    public async Task<MembershipModel> DeactivateCardAsync(string cardNumber, bool wasStolen)
    {
        // No status-specific handling: every failure goes through the generic mapping, and the
        // card response is converted directly.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards/deactivate")
                .PutJsonAsync(new { cardNumber, wasStolen })
                .ReceiveJson<GetCardsResponseApiModel>());

        return result.ToBusiness();
    }

    /// <summary>
    /// Same endpoint as LinkDortevikCardAsync but without personal info. Here the server reports link
    /// failures with status 500, not 400, so the codes are matched in the 500 branch. The parsed
    /// card response is discarded.
    /// </summary>
    public async Task LinkLegacyCardAsync(string cardNumber, string postalCode, CardAddressModel address, bool consentToCommunications)
    {
        await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                // Same body as LinkDortevikCardAsync minus personalInfo; a blank postal code is
                // likewise left out of the JSON.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards/link")
                    .PostJsonAsync(new
                    {
                        address = CardAddressApiModel.FromBusiness(address),
                        cardNumber,
                        postalCode = string.IsNullOrWhiteSpace(postalCode) ? null : postalCode,
                        consentToCommunications
                    })
                    .ReceiveJson<GetCardsResponseApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 500)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIECRD006", out ErrorMessageModel error))
                    throw new PostalCodeDoesNotMatchCardException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD008", out error))
                    throw new InvalidCardException(error.Message, ex);

                // WAPIECRD011 is matched on this path only, not in the other link or validate
                // methods.
                if (response.TryGetErrorByCode("WAPIECRD011", out error))
                    throw new AddressRequiredException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD012", out error))
                    throw new CardAlreadyLinkedToAnotherAccountException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD004", out error))
                    throw new AccountAlreadyHasCardException(error.Message, ex);

                throw;
            }
        });
    }

    public async Task UnlinkCardAsync()
    {
        await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                // Removes the account's card; only LoyaltyProgramNotSupported under a 400 gets its
                // own exception.
                await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards")
                    .DeleteAsync();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("LoyaltyProgramNotSupported", out ErrorMessageModel error))
                    throw new LoyaltyProgramNotSupportedException(error.Message, ex);

                throw;
            }
        });
    }

    public async Task SetElectronicReceiptConsentAsync(bool consent)
    {
        await HandleHttpExceptionsAsync(async () =>
        {
            // Sends {"consent": true} or {"consent": false}; failures use the generic mapping
            // only.
            await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/consents/ereceipt")
                .PutJsonAsync(new { consent });
        });
    }

    public async Task<AirMilesBalanceModel> GetAirMilesBalanceAsync(CancellationToken cancellationToken = default)
    {
        var balance = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/cards/air-miles/balance")
                    .GetJsonAsync<AirMilesBalanceApiModel>(cancellationToken: cancellationToken);
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 401 || ex.StatusCode == 500)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIECRD018", out ErrorMessageModel error))
                    throw new AirMilesAuthenticationRequiredException(error.Message, ex);

                if (response.TryGetErrorByCode("WAPIECRD010", out error))
                    throw new AirMilesAuthenticationRequiredException(error.Message, ex);

                throw;
            }
        });

        return balance.ToBusiness();
    }

    #endregion -- Cards --

    #region -- Aisles --

    public async Task<List<AisleModel>> GetRootAislesAsync(CancellationToken cancellationToken = default)
    {
        // firstLevelOnly=true limits the response to top-level aisles; the client works with or
        // without a signed-in session.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/categories/aisles")
                .SetQueryParam("firstLevelOnly", "true")
                .GetAsync(cancellationToken: cancellationToken)
                .ReceiveJson<CategoryTreeResultApiModel>());

        // Children are sorted by Position before conversion, so positions 3, 1, 2 come out as 1,
        // 2, 3. A null result or null children give an empty list. Each conversion receives
        // WebViewsBaseUrl.
        return result?.Children?.OrderBy(x => x.Position).Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList() ?? new List<AisleModel>(0);
    }

    public async Task<List<AisleTreeModel>> GetAllAislesAsync(CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/categories/aisles")
                .GetAsync(cancellationToken: cancellationToken)
                .ReceiveJson<CategoryTreeResultApiModel>());

        // Same route without firstLevelOnly, converted with ToTree instead of ToBusiness.
        return result?.Children?.OrderBy(child => child.Position).Select(child => child.ToTree(_env.WebViewsBaseUrl)).ToList() ?? new List<AisleTreeModel>(0);
    }

    public async Task<List<AisleTreeModel>> GetCategoriesTreeAsync(CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/categories")
                .GetAsync(cancellationToken: cancellationToken)
                .ReceiveJson<CategoryTreeResultApiModel>());

        // This response nests its aisles under Aisle, so the children are read one level deeper
        // than in the other aisle routes.
        return result?.Aisle?.Children?.OrderBy(child => child.Position).Select(child => child.ToTree(_env.WebViewsBaseUrl)).ToList() ?? new List<AisleTreeModel>(0);
    }

    public async Task<List<AisleTreeModel>> GetThemedBasketsTreeAsync(CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/categories/themed-baskets")
                .GetAsync(cancellationToken: cancellationToken)
                .ReceiveJson<CategoryTreeResultApiModel>());

        // Themed baskets use the same tree conversion and ordering by Position as the aisles.
        return result?.Children?.OrderBy(child => child.Position).Select(child => child.ToTree(_env.WebViewsBaseUrl)).ToList() ?? new List<AisleTreeModel>(0);
    }

    #endregion -- Aisles --

    #region -- Biometric --

    public virtual async Task<CreateChallengeModel> CreateChallengeAsync(string userId, string deviceId, string applicationId, CancellationToken cancellationToken = default)
    {
        // Uses the anonymous biometric client; the three ids go in the JSON body.
        var response = await HandleHttpExceptionsAsync(async ()
            => await Clients.BiometricAnonymous("challenges/create")
                .PostJsonAsync(new CreateChallengeArgsModel(userId, deviceId, applicationId), cancellationToken: cancellationToken)
                .ReceiveJson<CreateChallengeResponseModel>());

        return response.ToModel();
    }

    public virtual async Task RegisterDeviceAsync(string deviceId, string deviceName, string publicKeyAsBase64, CancellationToken cancellationToken = default)
    {
        var response = await HandleHttpExceptionsAsync(async ()
            =>
        {
            // Building the authenticated biometric request is itself awaited inside the wrapper,
            // so any FlurlHttpException it raises is mapped as well.
            var request = await Clients.GetBiometricAuthenticatedRequest($"user-devices/{deviceId}");

            return await request.PutJsonAsync(new RegisterDeviceArgsModel(deviceName, publicKeyAsBase64), cancellationToken: cancellationToken)
                .ReceiveJson<Definitions.Models.Biometric.BiometricErrorResponseModel>();
        });

        // The PUT response is read as an error model. A body that parses to an object means the
        // registration failed, and its content goes into the exception; a null result means
        // success.
        if (response is not null)
            throw new RegisterDeviceFailureException(response);
    }

    public virtual async Task RemoveDeviceAsync(string deviceId, CancellationToken cancellationToken = default)
    {
        var response = await HandleHttpExceptionsAsync(async ()
           =>
        {
            var request = await Clients.GetBiometricAuthenticatedRequest($"user-devices/{deviceId}");

            return await request.DeleteAsync(cancellationToken: cancellationToken)
                .ReceiveJson<Definitions.Models.Biometric.BiometricErrorResponseModel>();
        });

        // Same rule as registration: a parsed error body after the DELETE throws, and a null
        // result means the device was removed.
        if (response is not null)
            throw new RemoveDeviceFailureException(response);
    }

    #endregion -- Biometric --

    #region -- Cart --

    public async Task<(int TotalProducts, int TotalDifferentProducts, DeliveryInfoModel? DeliveryInfo, long ContextStoreId)> GetCartAsync(CancellationToken cancellationToken = default)
    {
        var cart = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                var request = Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/carts");

                // Do not use any auth bearer token for HTTP GET cart as it is supposed to get
                // a cart information with less data as response as possible.
                request.Headers.Remove("Authorization");

                return await request
                    .GetAsync(cancellationToken: cancellationToken)
                    .ReceiveJson<CartApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                // A 400 means there is no cart; the server's error body is not read.
                throw new CartException("Cart does not exist");
            }
        });

        // The store id falls back to 0 when the cart has no store.
        return (cart.TotalProducts, cart.TotalDifferentProducts, cart.GetDeliveryServiceInfo(), cart.Store?.StoreId ?? 0);
    }

    public async Task<(int TotalProducts, int TotalDifferentProducts, int Quantity)> UpdateCartEntryAsync(int index, CartEntryModel model)
    {
        var response = await HandleHttpExceptionsAsync(async ()
            =>
        {
            try
            {
                // index is the cart entry position in the route. The entry is wrapped as "entry"
                // in the PATCH body.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/carts/entries/{index}")
                    .PatchJsonAsync(new { entry = new CartEntryRequestApiModel(model) })
                    .ReceiveJson<UpdateCartEntryResponseApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 404)
            {
                // A 404 means the cart no longer exists; callers get MustCreateCartException so
                // they can create one and try again.
                throw new MustCreateCartException();
            }
        });
        // This check runs outside the wrapper, so whatever AssertSuccess throws for a failed entry
        // reaches the caller unmapped. The totals are returned only after it passes.
        response.CartEntryResult.AssertSuccess();
        return (response.TotalProducts, response.TotalDifferentProducts, response.CartEntryResult.Quantity);
    }

    public async Task<(int TotalProducts, int TotalDifferentProducts)> RemoveProductFromCartAsync(int index)
    {
        var response = await HandleHttpExceptionsAsync(async ()
           =>
        {
            try
            {
                // Same 404-to-MustCreateCartException rule as the update; the response carries
                // only the new totals.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/carts/entries/{index}")
                    .DeleteAsync()
                    .ReceiveJson<RemoveCartEntryResponseApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 404)
            {
                throw new MustCreateCartException();
            }
        });
        return (response.TotalProducts, response.TotalDifferentProducts);
    }

    public Task ClearCartAsync()
         => HandleHttpExceptionsAsync(()
           => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/carts/entries")
                   .DeleteAsync());

    /// <summary>
    /// Adds the products in one call. The server answers per product, in request order: the cart
    /// entry index, the quantity now in the cart and whether it took the product (SUCCESS); a
    /// product it refused (no stock, unavailable, over the maximum) comes back as not added.
    /// </summary>
    public async Task<(int TotalProducts, int TotalDifferentProducts, List<(int Index, int Quantity, bool IsNewProduct)> ChangedIndexes)> AddProductToCartAsync(IEnumerable<CartEntryModel> products)
    {
        var response = await HandleHttpExceptionsAsync(async ()
            =>
        {
            try
            {
                // Each CartEntryModel becomes a CartEntryRequestApiModel inside a "products"
                // array, and a 404 again means the cart must be created.
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/carts/entries")
                    .PostJsonAsync(new { products = products.Select(x => new CartEntryRequestApiModel(x)) })
                    .ReceiveJson<AddProductToCartResponseApiModel>();
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 404)
            {
                throw new MustCreateCartException();
            }
        });

        // Example: two products with server entries (0, 2, SUCCESS) and (1, 0, any other status)
        // give [(0, 2, true), (1, 0, false)]. A null Products list gives an empty list, while the
        // totals are still returned.
        return (response.TotalProducts, response.TotalDifferentProducts,
            response.Products?.Select(x => (x.EntryNumber, x.Quantity, x.Status == CartEntryStatus.SUCCESS)).ToList() ?? []);
    }

    #endregion --Cart--

    #region -- Coupons --

    /// <summary>
    /// Same mobile authenticated client as clip and unclip. Image URLs in the response are resolved
    /// against the coupon image server base URL.
    /// </summary>
    public async Task<GetCouponsResponseModel> GetCouponsAsync(CancellationToken cancellationToken = default)
    {
        var response = await HandleHttpExceptionsAsync(()
            => Clients.MobileAuthenticatedSession($"api/web/v1/{Lang}/coupons")
                .GetJsonAsync<GetCouponsResponseApiModel>(cancellationToken: cancellationToken));

        return response.ToBusiness(_env.CouponsImageServerBaseUrl);
    }

    public async Task<ClipCouponResponseModel> ClipCouponAsync(IEnumerable<CouponModel> coupons)
    {
        // Each business coupon is converted to its API form and then to a clip request. The
        // anonymous property Coupons is written as "coupons" by the camelCase resolver.
        var response = await HandleHttpExceptionsAsync(()
            => Clients.MobileAuthenticatedSession($"api/web/v1/{Lang}/coupons/clip")
                .PutJsonAsync(new
                {
                    Coupons = coupons.Select(c =>
                        ClipCouponRequestApiModel.FromApiCoupon(CouponApiModel.FromBusiness(c)))
                })
                .ReceiveJson<ClipCouponResponseApiModel>());

        return response.ToBusiness(_env.CouponsImageServerBaseUrl);
    }

    public async Task<GetCouponsResponseModel> UnclipCouponAsync(CouponModel coupon)
    {
        // A DELETE that carries a JSON body with the clipped id, the status name and the
        // mobile-only flag. The server answers with the coupon list, which is converted the same
        // way as in GetCouponsAsync.
        var couponsResponse = await HandleHttpExceptionsAsync(()
            => Clients.MobileAuthenticatedSession($"api/web/v1/{Lang}/coupons/unclip")
                .SendJsonAsync(HttpMethod.Delete, new
                {
                    couponId = coupon.ClippedId,
                    couponStatus = CouponApiModel.GetCouponStatusName(coupon.Status),
                    mobileOnly = coupon.MobileOnly
                })
                .ReceiveJson<GetCouponsResponseApiModel>());

        return couponsResponse.ToBusiness(_env.CouponsImageServerBaseUrl);
    }

    #endregion -- Coupons --

    #region -- Favourites --

    public async Task AddToFavouritesAsync(CartEntryModel entry)
        => await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/favourites/entries")
                   .PostJsonAsync(new { product = new CartEntryRequestApiModel(entry) }));

    public async Task<List<FavouriteAisleGroupModel>> GetFavouritesAsync(CancellationToken cancellationToken = default)
    {
        var response = await HandleHttpExceptionsAsync(async () => await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/favourites")
                   .GetAsync(cancellationToken: cancellationToken)
                   .ReceiveJson<FavouritesResponseApiModel>());

        // Each aisle group is converted with the web views base URL, and the server's order is
        // kept.
        return response.Aisles.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList();
    }

    public Task UpdateFavouriteAsync(int index, CartEntryModel entry)
        => HandleHttpExceptionsAsync(()
           => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/favourites/entries/{index}")
                   .PatchJsonAsync(new { entry = new CartEntryRequestApiModel(entry) }));

    public Task RemoveFromFavouritesAsync(string sku)
       => HandleHttpExceptionsAsync(()
           => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/favourites/entries/{sku}")
                   .DeleteAsync());

    #endregion -- Favourites --

    #region -- Orders --

    public async Task<(List<OrderModel> Orders, bool HasMore, int TotalPages)> GetOrderHistoryAsync(int pageSize, int pageIndex = 1, IEnumerable<OrderStatusEnum>? includedStatuses = null, CancellationToken cancellationToken = default)
    {
        // Status filter: two statuses whose ToApi values are A and B give statuses=A,B. A null or
        // empty filter passes null, which Flurl leaves out of the query.
        var result = await HandleHttpExceptionsAsync(async () => await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/orders")
            .SetQueryParam("currentPage", pageIndex)
            .SetQueryParam("pageSize", pageSize)
            .SetQueryParam("statuses",
                includedStatuses is not null
                && includedStatuses.Any()
                    ? string.Join(",", includedStatuses.Select(x => x.ToApi()).ToList())
                    : null)
            .GetJsonAsync<PaginatedOrdersResponseApiModel>(cancellationToken: cancellationToken));

        // HasMore compares pages: CurrentPage 2 of TotalPages 3 gives true, and 3 of 3 gives
        // false. Page numbers start at 1, the default pageIndex.
        return (result.Orders.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList(),
            result.Pagination.CurrentPage < result.Pagination.TotalPages,
            result.Pagination.TotalPages);
    }

    #endregion -- Orders --

    #region -- Products --

    public async Task<(List<ProductModel> Products, bool HasMore)> GetPersonalizedFlyersAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default)
    {
        // Requires a signed-in session and asks the server to sort by RELEVANCE.
        var response = await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/products/search/flyer")
                .SetQueryParam("currentPage", pageIndex)
                .SetQueryParam("pageSize", pageSize)
                .SetQueryParam("sort", "RELEVANCE")
                .GetJsonAsync<PaginatedProductsResponseApiModel>(cancellationToken: cancellationToken));

        // A null response gives an empty list and HasMore false; otherwise the paging rule is the
        // same as in the order history.
        return (response?.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl))?.ToList() ?? new List<ProductModel>(0),
            response != null && response.Pagination.CurrentPage < response.Pagination.TotalPages);
    }

    public async Task<(List<ProductModel> Products, bool HasMore)> GetUsualProductsAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default)
    {
        // Unlike the flyers, this route accepts an anonymous session and sends no sort.
        var response = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/products/search/usuals")
                .SetQueryParam("currentPage", pageIndex)
                .SetQueryParam("pageSize", pageSize)
                .GetJsonAsync<PaginatedProductsResponseApiModel>(cancellationToken: cancellationToken));

        return (response?.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl))?.ToList() ?? new List<ProductModel>(0),
            response != null && response.Pagination.CurrentPage < response.Pagination.TotalPages);
    }

    public async Task<List<ProductModel>> SearchProductsBySkuAsync(IEnumerable<string> skus, CancellationToken cancellationToken = default)
    {
        // The SKUs go in a POST body as {"skus": [...]}, and the cancellation token is passed to
        // the send.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/products/search/skus")
                .PostJsonAsync(new { skus }, cancellationToken: cancellationToken)
                .ReceiveJson<SearchProductsResponseApiModel>());

        return result?.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList() ?? new List<ProductModel>(0);
    }

    public async Task<(List<SearchSuggestionModel> Suggestions, List<ProductModel> Products)> GetProductAutocompleteSuggestionsAsync(string input, CancellationToken cancellationToken = default)
    {
        var response = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/products/search/autocomplete")
                 .SetQueryParam("freeText", input)
                 .GetJsonAsync<AutocompleteResponseApiModel>(cancellationToken: cancellationToken));

        // Suggestions and products are converted separately; either missing part becomes an empty
        // list without affecting the other.
        return (response?.GetSuggestions(_env.WebViewsBaseUrl) ?? new List<SearchSuggestionModel>(0),
            response?.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList() ?? new List<ProductModel>(0));
    }

    public async Task<List<ProductModel>> GetProductVariantsAsync(string genericVariantId, string sku, CancellationToken cancellationToken = default)
    {
        // The SKU is passed to the client together with the route, and the generic variant id goes
        // in the query. The response is a bare array of products.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/products/search/variants/", sku)
                .SetQueryParam("genericId", genericVariantId)
                .GetJsonAsync<ProductApiModel[]>(cancellationToken: cancellationToken));

        return result?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList() ?? new List<ProductModel>(0);
    }

    public async Task<(List<ProductModel> Products, bool HasMore)> GetPreviouslyPurchasedProductsAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default)
    {
        // Purchases need a signed-in session and are returned sorted by NAME_ASC, with the same
        // paging rule as the other product lists.
        var response = await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/products/purchases")
                .SetQueryParam("currentPage", pageIndex)
                .SetQueryParam("pageSize", pageSize)
                .SetQueryParam("sort", "NAME_ASC")
                .GetJsonAsync<PaginatedProductsResponseApiModel>(cancellationToken: cancellationToken));

        return (response?.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList() ?? new List<ProductModel>(),
            response != null && response.Pagination.CurrentPage < response.Pagination.TotalPages);
    }

    public async Task<List<SearchSuggestionModel>> GetPopularSearchesAsync(CancellationToken cancellationToken = default)
    {
        // Popular searches use the authenticated client; a null body gives an empty list.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/suggestions/search")
                 .GetJsonAsync<PopularProductsResponseApiModel>(cancellationToken: cancellationToken));

        return result?.ToBusiness(_env.WebViewsBaseUrl) ?? new List<SearchSuggestionModel>(0);
    }

    public async Task<ProductModel?> GetProductByBarCodeAsync(string barcode, ProvinceEnum province, CancellationToken cancellationToken = default)
    {
        // The barcode is passed with the route and the province as its API value. A null body
        // yields null instead of a product.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/products/search/barcode", barcode)
                    .SetQueryParam("province", province.ToApi())
                    .GetJsonAsync<ProductApiModel>(cancellationToken: cancellationToken));

        return result?.ToBusiness(_env.WebViewsBaseUrl);
    }

    #endregion -- Products --

    #region -- Stores --

    public async Task<List<StoreModel>> GetAllStoresAsync(CancellationToken cancellationToken = default)
    {
        // Anonymous mobile session, so no refresh happens on a 401; the whole store list comes
        // back in one call.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores")
                   .GetJsonAsync<StoreApiModel[]>(cancellationToken: cancellationToken));

        return result?.Select(store => store.ToBusiness()).ToList() ?? new List<StoreModel>(0);
    }

    public async Task<List<StoreModel>> SearchStoresAsync(StoreSearchInputModel input, CancellationToken cancellationToken = default)
    {
        // A POST with no body: the filters go in the query, and Flurl drops any null filter. A
        // search with only a postal code therefore sends just postalCode.
        var result = await HandleHttpExceptionsAsync(async ()
            => await Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores")
                .SetQueryParam("province", input.Province)
                .SetQueryParam("postalCode", input.PostalCode)
                .SetQueryParam("city", input.City)
                .PostAsync(null, cancellationToken: cancellationToken)
                .ReceiveJson<StoreApiModel[]>());

        return result?.Select(store => store.ToBusiness()).ToList() ?? new List<StoreModel>(0);
    }

    public async Task<List<StoreServiceDescriptionModel>> GetAllStoreServicesAsync(CancellationToken cancellationToken = default)
    {
        var results = await HandleHttpExceptionsAsync(()
            => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores/services")
                   .GetJsonAsync<StoreServiceDescriptionApiModel[]>(cancellationToken: cancellationToken));

        return results?.Select(service => service.ToBusiness()).ToList() ?? new List<StoreServiceDescriptionModel>(0);
    }

    public async Task<List<StoreServiceCategoryDescriptionModel>> GetAllStoreServiceCategoriesAsync(CancellationToken cancellationToken = default)
    {
        var results = await HandleHttpExceptionsAsync(()
            => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores/services-categories")
                   .GetJsonAsync<StoreServiceCategoryDescriptionApiModel[]>(cancellationToken: cancellationToken));

        return results?.Select(category => category.ToBusiness()).ToList() ?? new List<StoreServiceCategoryDescriptionModel>(0);
    }

    public async Task SetPreferredStoreAsync(long storeId)
    {
        await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                // Works for signed-in and anonymous sessions. A 403 with WAPIEACC004 becomes
                // StoreLoyaltyDoesNotMatchAccountLoyaltyException carrying only the server
                // message, with no inner exception; any other 403 is rethrown.
                await Clients.WebMaybeAuthenticatedSession($"api/web/v1/{Lang}/accounts/stores")
                    .PutJsonAsync(new { storeId });
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 403)
            {
                var response = await ex.GetResponseJsonAsync<ErrorResponseApiModel>();

                if (response.TryGetErrorByCode("WAPIEACC004", out ErrorMessageModel storeError))
                    throw new StoreLoyaltyDoesNotMatchAccountLoyaltyException(storeError.Message);
                else throw;
            }
        });
    }

    public async Task<List<StoreSpecialScheduleModel>> GetStoreSpecialSchedules(long storeId, CancellationToken cancellationToken = default)
    {
        // storeId is part of the path; a null body gives an empty list.
        var results = await HandleHttpExceptionsAsync(async ()
            => await Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores/{storeId}/special-schedules")
                .GetJsonAsync<StoreSpecialScheduleApiModel[]>(cancellationToken: cancellationToken));

        return results?.Select(x => x.ToBusiness()).ToList() ?? [];
    }

    /// <summary>
    /// The web view address of the store's product finder; empty when the store has none.
    /// </summary>
    public async Task<string> GetProductFinderWebviewUrl(long storeId, CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(()
            => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/stores/{storeId}/product-finder")
                .GetJsonAsync<ProductFinderWebviewUrlResponseApiModel>(cancellationToken: cancellationToken));

        return result?.WebviewUrl ?? string.Empty;
    }

    #endregion -- Stores --

    #region -- Wallet --

    public async Task<byte[]> GetApplePass(CancellationToken cancellationToken = default)
    {
        // ResponseHeadersRead completes once the headers arrive, so the body is read after the
        // wrapper has returned. Errors while copying it are therefore not mapped.
        var result = await HandleHttpExceptionsAsync(()
            => Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/pass/apple")
                    .GetStreamAsync(HttpCompletionOption.ResponseHeadersRead, cancellationToken));

        using var ms = new MemoryStream();

        // The whole pass is copied into memory and returned as a byte array.
        result.CopyTo(ms);

        return ms.ToArray();
    }

    public async Task<string> GetGooglePassUrl(CancellationToken cancellationToken = default)
    {
        var result = await HandleHttpExceptionsAsync(async () =>
        {
            try
            {
                return await Clients.WebAuthenticatedSession($"api/web/v1/{Lang}/pass/google")
                    .GetJsonAsync<GooglePassApiModel>(cancellationToken: cancellationToken);
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 400)
            {
                // The 400 body is read as the same GooglePassApiModel, whose errors carry Text
                // rather than Message. The three codes map in order to wallet exceptions; any
                // other 400 becomes BadRequestException.
                var response = await ex.GetResponseJsonAsync<GooglePassApiModel>();

                if (response.TryGetErrorByCode("WAPIEWAL001", out GooglePassErrorApiModel error))
                    throw new WalletParametersValidationFailedException(error.Text, ex);
                else if (response.TryGetErrorByCode("WAPIEWAL002", out error))
                    throw new WalletMemberNotFoundException(error.Text, ex);
                else if (response.TryGetErrorByCode("WAPIEWAL003", out error))
                    throw new WalletErrorOccuredException(error.Text, ex);

                throw;
            }
            catch (FlurlHttpException ex) when (ex.StatusCode == 404)
            {
                // A 404 body is not parsed; it always becomes WalletCardNotFoundException with a
                // fixed message.
                throw new WalletCardNotFoundException("Could not find user's main card", ex);
            }
        });

        return result.GooglePass;
    }

    #endregion -- Wallet --

    /// <summary>
    /// The announcements route depends on the store type: Daltalix and BriraLix leave the province
    /// out, every other brand adds it as a path segment. Inner arrays are ad groups; ads not meant for the current OS are
    /// filtered out per group, so a group may end up empty but is kept.
    /// </summary>
    public async Task<List<List<AdModel>>> GetAdsAsync(int province, CancellationToken cancellationToken = default)
    {
        var adGroups = await HandleHttpExceptionsAsync(()
           =>
       {
           // StoreType is read on every call, so the route follows the app configuration. province
           // enters the path as its integer value.
           var request = _appConfigsService.StoreType switch
           {
               FoodStoreEnum.Maxi => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/announcements/{province}"),
               FoodStoreEnum.Daltalix => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/announcements"),
               FoodStoreEnum.BriraLix => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/announcements"),
               _ => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/announcements/{province}")
           };

           return request.GetAsync(cancellationToken: cancellationToken).ReceiveJson<AdApiModel[][]>();
       });

        // Example: groups [[a1, a2], [a3]] where only a2 applies to the current OS give [[a2],
        // []]. A null response gives an empty outer list.
        return adGroups?
           .Select(g => g.Where(a => a.AppliesToCurrentOS())
                       .Select(a => a.ToBusiness())
                       .ToList())
           .ToList() ?? new List<List<AdModel>>(0);
    }

    public async Task<Dictionary<WebViewEnum, string>> GetPagesAsync(LanguageEnum locale, CancellationToken cancellationToken = default)
    {
        // Both flags are off: a failure maps without a retry prompt, and a 401 is not refreshed.
        var result = await HandleHttpExceptionsAsync(
            () => Clients.MobileAnonymousSession($"api/mobile/v1/{Lang}/pages")
                    .GetJsonAsync<PageApiModel[]>(cancellationToken: cancellationToken),
            false,
            false);

        // The route uses Lang, while each URL is chosen by locale. Pages whose key resolves to
        // null are dropped, and two pages with the same key make ToDictionary throw
        // ArgumentException.
        return result.Select(x => (Key: x.GetKey(), Url: x.GetUrl(locale)))
                     .Where(x => x.Key != null)
                     .ToDictionary(x => x.Key!.Value, x => x.Url);
    }

    /// <summary>
    /// Asks the website's maintenance address: it answers 503 Service Unavailable while the
    /// servers are in maintenance; any other answer means they are not. No answer is an error, with
    /// retry prompts and expired-session handling off. (The app checks maintenance on every
    /// unhandled HTTP error, so this call raises none itself.)
    /// </summary>
    public async Task<bool> GetServerInMaintenance(CancellationToken cancellationToken = default)
    {
        // AllowAnyHttpStatus stops Flurl from throwing on error statuses. The wrapper then only
        // sees cancellations, timeouts (ServerException) and failures with no answer
        // (NetworkUnavailableException).
        var response = await HandleHttpExceptionsAsync(()
            => Clients.ServerMaintenance()
                .AllowAnyHttpStatus()
                .GetAsync(cancellationToken: cancellationToken),
            false,
            false);

        // Example: a 503 gives true; 200, 404 or 500 give false.
        return response.StatusCode == 503;
    }
}
