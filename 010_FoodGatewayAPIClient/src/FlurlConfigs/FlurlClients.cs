/*
 * Builds Flurl requests against configured base URLs, with each variant adding its own mix of
 * client headers, API key, shared cookie jar and bearer token. The service properties below call
 * DependencyService.Get on every access, so each request picks up the current environment, user
 * context and language. The Web and Mobile variants target the data server, the biometric ones a
 * separate server, and ServerMaintenance its own URI with nothing added. The Maybe methods choose
 * the anonymous or authenticated variant by whether the user context currently holds a non-blank
 * access token. ResetClients swaps the cookie jar, which affects only requests built afterwards.
 */
using Flurl;
using Flurl.Http;
using Food.Definitions.Configs;
using Food.Definitions.Gateways;
using Food.Services.AppConfigs;
using Food.Services.BuildConfigs;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Resources.TranslateService;
using System.Threading.Tasks;

namespace Food.Gateway.APIClient.FlurlConfigs
{
    public class FlurlClients
    {
        private const string ApiClientNameHeaderName = "Api-Client-Name";
        /// <summary>
        /// Computed once when the type initializes; any platform that is not iOS reports itself as
        /// Android.
        /// </summary>
        private static readonly string ApiClientNameHeaderValue = (Device.RuntimePlatform == "iOS" ? "MobileiOS" : "MobileAndroid");

        /// <summary>
        /// None of these getters caches its result; each access resolves the service again, so a
        /// null result surfaces only when a request is being built.
        /// </summary>
        private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
        protected static IBuildConfigsService _buildConfigsService => DependencyService.Get<IBuildConfigsService>();
        private static IAppVersionService _appVersion => DependencyService.Get<IAppVersionService>();
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        private static IAppConfigsService _appConfigsService => DependencyService.Get<IAppConfigsService>();
        protected static IAppGatewayUserContext _appGatewayUserContext => DependencyService.Get<IAppGatewayUserContext>();

        /// <summary>
        /// Chosen per access from the environment config; every non-iOS platform uses the Android
        /// key.
        /// </summary>
        private static string ClientApiKey => (Device.RuntimePlatform == "iOS" 
            ? _env.ClientiOSApiKey 
            : _env.ClientAndroidApiKey);

        /// <summary>
        /// One jar shared by all the cookie-carrying variants below, so cookies set on one
        /// session's requests travel with the others until ResetClients replaces it.
        /// </summary>
        public CookieJar Cookies { get; set; } = new CookieJar();

        /// <summary>
        /// Return a request without any cookies
        /// </summary>
        public IFlurlRequest WebNoSession(params string[] urlSegments)
        {
            // Flurl turns underscores in anonymous-object property names into hyphens, so
            // User_Agent is sent as the User-Agent header.
            return _env.DataServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeaders(new { User_Agent = ApiClientNameHeaderValue })
                .AfterCall(LogRequest);
        }

        /// <summary>
        /// Return a request with the shared CookieJar
        /// </summary>
        public IFlurlRequest WebAnonymousSession(params string[] urlSegments)
        {
            return _env.DataServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeaders(new { User_Agent = ApiClientNameHeaderValue })
                .WithCookies(Cookies)
                .AfterCall(LogRequest);
        }

        /// <summary>
        /// Return a request with the shared CookieJar
        /// </summary>
        public IFlurlRequest WebAuthenticatedSession(params string[] urlSegments)
        {
            // Builds the same request as WebAnonymousSession and attaches no token; any
            // authentication rides only on the cookies in the shared jar.
            return _env.DataServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeaders(new { User_Agent = ApiClientNameHeaderValue })
                .WithCookies(Cookies)
                .AfterCall(LogRequest);
        }

        public IFlurlRequest WebMaybeAuthenticatedSession(params string[] urlSegments)
        {
            // A missing user context and a blank token are treated alike; both give the anonymous
            // request.
            return string.IsNullOrWhiteSpace(_appGatewayUserContext?.AccessToken)
                ? WebAnonymousSession(urlSegments)
                : WebAuthenticatedSession(urlSegments);
        }

        public IFlurlRequest MobileAnonymousSession(params string[] urlSegments)
        {
            // Identifies the client through custom name and API-key headers instead of User-Agent,
            // and sends no cookies or token.
            return _env.DataServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeader(ApiClientNameHeaderName, ApiClientNameHeaderValue)
                .WithHeader("Api-Key", ClientApiKey)
                .WithHeader("Loyalty-Program", _appGatewayUserContext?.CachedLoyaltyProgram)
                .AfterCall(LogRequest);
        }

        public IFlurlRequest MobileAuthenticatedSession(params string[] urlSegments)
        {
            // Adds the card number, the shared cookies and the current access token as a bearer
            // token on top of the anonymous mobile headers.
            return _env.DataServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeader(ApiClientNameHeaderName, ApiClientNameHeaderValue)
                .WithHeader("Api-Key", ClientApiKey)
                .WithHeader("Card-Number", _appGatewayUserContext?.CachedPrimaryCardNumber)
                .WithHeader("Loyalty-Program", _appGatewayUserContext?.CachedLoyaltyProgram)
                .WithCookies(Cookies)
                .WithOAuthBearerToken(_appGatewayUserContext?.AccessToken)
                .AfterCall(LogRequest);
        }

        public IFlurlRequest MobileMaybeAuthenticatedSession(params string[] urlSegments)
        {
            return string.IsNullOrWhiteSpace(_appGatewayUserContext?.AccessToken)
                ? MobileAnonymousSession(urlSegments)
                : MobileAuthenticatedSession(urlSegments);
        }

        public IFlurlRequest BiometricAnonymous(params string[] urlSegments)
        {
            // Despite its name, it passes the current access token to WithOAuthBearerToken; that
            // token is null when no user context is registered.
            return _env.BiometricServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeader("PELDEFEN-App-Platform", ApiClientNameHeaderValue)
                .WithHeader("PELDEFEN-App-Version", _appVersion.GetDisplayVersion())
                .WithHeader("PELDEFEN_API_KEY", ClientApiKey)
                .WithHeader("Accept-Language", $"{_translateService.Language}")
                .WithHeader("User-Agent", _appConfigsService.UserAgent)
                .WithOAuthBearerToken(_appGatewayUserContext?.AccessToken)
                .AfterCall(LogRequest);
        }

        public async Task<IFlurlRequest> GetBiometricAuthenticatedRequest(params string[] urlSegments)
        {
            // Unlike the other builders, it dereferences the user context without a null check and
            // waits for a separate biometric-scope token, so a user context must be registered
            // before calling it.
            return _env.BiometricServerBaseUrl
                .AppendPathSegments(urlSegments)
                .WithHeader("PELDEFEN-App-Platform", ApiClientNameHeaderValue)
                .WithHeader("PELDEFEN-App-Version", _appVersion.GetDisplayVersion())
                .WithHeader("PELDEFEN_API_KEY", ClientApiKey)
                .WithHeader("Accept-Language", $"{_translateService.Language}")
                .WithHeader("User-Agent", _appConfigsService.UserAgent)
                .WithOAuthBearerToken(await _appGatewayUserContext.GetBiometricScopeToken())
                .AfterCall(LogRequest);
        }

        private static async Task LogRequest(FlurlCall call)
        {
        }

        public IFlurlRequest ServerMaintenance(params string[] urlSegments)
        {
            // Wraps the maintenance URI directly: no client headers, cookies, token or after-call
            // handler.
            return new FlurlRequest(_env.WebsiteMaintenanceUri
                .AppendPathSegments(urlSegments));
        }

        public void ResetClients()
        {
            // Requests built after this call get the new empty jar; the old jar is no longer
            // referenced by this class.
            Cookies = new CookieJar();
        }
    }
}
