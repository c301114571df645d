/*
 * Signs users in and out through MSAL against a B2C authority, and turns each token result into a
 * UserContext built from the ID token's claims. One public client application is built lazily from
 * environment config and then reused. Sign-in tries silent acquisition first. When MSAL requires
 * UI, it falls back to either an embedded web view or, for biometric sign-in when enabled, a
 * challenge-response flow. That flow reads a user id, device id and private key from secure
 * storage and asks the API for a challenge. It signs the challenge and submits the signature as
 * the password to a separate biometric authority. Cancellations and a few service error codes
 * yield null instead of an exception.
 */
using Food.Application.Caches;
using Food.Application.Extensions;
using Food.Definitions.Constants;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Biometric;
using Food.Resources.Services;
using Food.Services;
using Food.Services.BuildConfigs;
using Food.Services.EnvironmentConfigs;
using Food.Services.Implementations;
using Microsoft.Identity.Client;
using Microsoft.Maui.Controls;
using Newtonsoft.Json;
using JalbeRa;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace Food.Application.Services.Implementations;

public class SsoService : ISsoService
{
    #region Private fields

    /// <summary>
    /// Filled on the first read of PublicClientApplication and reused afterward, so every call
    /// shares one client and its token cache.
    /// </summary>
    private IPublicClientApplication _publicClientApplication;

    #endregion

    #region Private properties

    private static IParentWindowLocatorService _windowLocatorService => DependencyService.Get<IParentWindowLocatorService>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IBuildConfigsService _buildConfigs => DependencyService.Get<IBuildConfigsService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static IXamarijalbeRaSecureStorageService _secureStorageService => DependencyService.Get<IXamarijalbeRaSecureStorageService>();
    private static INetworkService _networkService => DependencyService.Get<INetworkService>();
    private static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>();
    private static ICryptographyService _cryptographyService => DependencyService.Get<ICryptographyService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

    /// <summary>
    /// The client id, B2C authority, iOS keychain group and redirect URI all come from the
    /// environment config service. A parent window callback is attached only when a window locator
    /// is registered, and the callback is evaluated when an interactive flow runs, not at build
    /// time.
    /// </summary>
    private IPublicClientApplication PublicClientApplication
    {
        get
        {
            if (_publicClientApplication != null)
            {
                return _publicClientApplication;
            }

            var builder = PublicClientApplicationBuilder.Create(_env.SSO_ClientId)
                .WithB2CAuthority(_env.SSO_AuthorityBase)
                .WithIosKeychainSecurityGroup(_env.SSO_IOSKeyChainGroup) 
                .WithRedirectUri(_env.SSO_RedirectUri);

            if (_windowLocatorService != null)
            {
                builder = builder.WithParentActivityOrWindow(() => _windowLocatorService.GetCurrentParentWindow());
            }

            return _publicClientApplication = builder.Build();
        }
    }

    #endregion

    #region Public methods
    /// <summary>
    /// Sign-up is always interactive, with no silent attempt; the directsignup query parameter
    /// becomes the text True.
    /// </summary>
    public Task<UserContext> SignUpAsync()
    {
        return SignInInteractively(AuthenticationType.SignUp, true);
    }

    /// <summary>
    /// Takes the first cached account for the policy of the given type. If there is none,
    /// FirstOrDefault passes null and MSAL reports that UI is required, which SignInAsync catches.
    /// </summary>
    public async Task<UserContext> GetTokenSilentAsync(AuthenticationType authenticationType)
    {
        IEnumerable<IAccount>? accounts = await PublicClientApplication.GetAccountsAsync(authenticationType.GetAppTokenPolicy());

        var authResult = await PublicClientApplication.AcquireTokenSilent(_env.SSO_Scopes, accounts.FirstOrDefault())
                                .WithB2CAuthority(authenticationType.GetAppTokenAuthority())
                                .ExecuteAsync();
    
        return UpdateUserInfo(authResult);
    }

    /// <summary>
    /// Only MsalUiRequiredException triggers the interactive fallback; any other failure from the
    /// silent call propagates to the caller.
    /// </summary>
    public async Task<UserContext> SignInAsync(AuthenticationType authenticationType)
    {
        try
        {
            return await GetTokenSilentAsync(authenticationType);
        }
        catch (MsalUiRequiredException e)
        {
            return await SignInInteractively(authenticationType);
        }
    }

    /// <summary>
    /// Removes one account at a time and re-reads the full list after each removal, looping until
    /// no account of any policy remains.
    /// </summary>
    public async Task SignOutAsync()
    {
        var accounts = (await PublicClientApplication.GetAccountsAsync()).ToList();

        while (accounts.Any())
        {
            await PublicClientApplication.RemoveAsync(accounts.FirstOrDefault());
            accounts = (await PublicClientApplication.GetAccountsAsync()).ToList();
        }
    }

    #endregion

    #region Private methods

    /// <summary>
    /// Returns null for a user cancellation and for the listed service error codes, so callers must
    /// treat null as a sign-in that did not complete.
    /// </summary>
    private async Task<UserContext> SignInInteractively(AuthenticationType authenticationType, bool isSignUp = false)
    {
        try
        {
            AuthenticationResult authResult;

            // A biometric request uses the web view flow whenever biometry is disabled in the
            // environment config.
            if (authenticationType == AuthenticationType.Biometrics && _env.EnableBiometry)
            {
                authResult = await BiometricSignInInteractivelyAsync();
            }
            else
            {
                // In the query parameters, directsignup is the bool formatted as True or False,
                // and banner_type is chosen from the app context. The ui_locales value is the
                // two-letter code of the current translation language, for example en.
                authResult = await PublicClientApplication.AcquireTokenInteractive(_env.SSO_Scopes)
                    .WithUseEmbeddedWebView(true)
                    .WithB2CAuthority(_env.SSO_AuthorityBase)
                    .WithExtraQueryParameters(new Dictionary<string, string>()
                    {
                        ["directsignup"] = $"{isSignUp}",
                        ["banner_type"] = GetBannerType(),
                        ["external_link"] = "false",
                        ["ui_locales"] = _translateService.Language.TwoLetterISOLanguageName
                    })
                    .ExecuteAsync();
            }

            return UpdateUserInfo(authResult);
        }
        catch(MsalClientException ex) when (ex.ErrorCode == "authentication_canceled")
        {
            return null;
        }
        catch (MsalServiceException ex) when (ex.ErrorCode == "non_https_redirect_failed" || ex.ErrorCode == "access_denied" || ex.ErrorCode == "authentication_failed")
        {
            return null;
        }
        catch (BiometricDataNotFoundException)
        {
            // Clears all three biometric keys before rethrowing, so an incomplete set is not read
            // again on the next biometric attempt.
            _secureStorageService.Remove(StorageKeys.UserId);
            _secureStorageService.Remove(StorageKeys.DeviceId);
            _secureStorageService.Remove(StorageKeys.PrivateKey);

            throw; // Rethrow BiometricDataNotFoundException
        }
    }

    /// <summary>
    /// The stored private key signs the server's challenge. The signature is then sent as the
    /// password of a username/password token request whose extra fields carry the challenge id and
    /// device id.
    /// </summary>
    private async Task<AuthenticationResult> BiometricSignInInteractivelyAsync()
    {
        CreateChallengeModel? response = null;
        
        string userId = null;
        string deviceId = null;
        string privateKey;

        // Any storage read failure becomes BiometricDataNotFoundException, which
        // SignInInteractively handles by clearing the stored keys.
        try
        {
            //Retrieve settings
            userId = await _secureStorageService.GetAsync(Definitions.Constants.StorageKeys.UserId);
            deviceId = await _secureStorageService.GetAsync(Definitions.Constants.StorageKeys.DeviceId);
            privateKey = await _secureStorageService.GetAsync(Definitions.Constants.StorageKeys.PrivateKey);
        }
        catch (Exception ex)
        {
            throw new BiometricDataNotFoundException("Failed to retrieve biometric data from secure storage.", ex);
        }

        // An empty string counts as missing, just like null.
        if (String.IsNullOrEmpty(userId) || String.IsNullOrEmpty(deviceId) || String.IsNullOrEmpty(privateKey))
        {
            throw new BiometricDataNotFoundException("UserId, DeviceId, or PrivateKey is not found in secure storage.");
        }
        string applicationId = _env.SSO_ClientId;

        // Challenge creation gets up to three attempts through the network service, and the SSO
        // client id is sent as the application id.
        response = await _networkService.RetryIfNeededAsync(async () =>
        {
            return await _apiGateway.CreateChallengeAsync(userId, deviceId, applicationId);
        }, maxAttempts: 3);

        

        // The challenge arrives Base64-encoded and is decoded to raw bytes before being signed
        // with the stored key.
        var signChallengeBytes = _cryptographyService.Sign(Convert.FromBase64String(response.ChallengeAsBase64), privateKey);

        //Send custom answer back to SSO
        Dictionary<string, string> extraFields = new Dictionary<string, string>
        {
            { "challengeId", response.ChallengeId },
            { "deviceId", deviceId }
        };

        // Targets SSO_BiometricAuthorityBase instead of SSO_AuthorityBase, so this request goes to
        // the separately configured biometric authority.
        var authResult = await _publicClientApplication.AcquireTokenByUsernamePassword(_env.SSO_Scopes, userId, signChallengeBytes)
                                 .WithB2CAuthority(_env.SSO_BiometricAuthorityBase)
                                 .WithExtraQueryParameters(extraFields)
                                 .ExecuteAsync();
        return authResult;
    }

    public async Task<UserContext> GetBiometricTokenSilentAsync()
    {
        // Uses the client built on demand, and the policy comes from the cached authentication
        // type.
        IEnumerable<IAccount>? accounts = await PublicClientApplication.GetAccountsAsync(_userCache.AuthenticationType.GetAppTokenPolicy());

        // Requests the biometric scopes, not the general SSO scopes, against the authority for the
        // cached authentication type.
        var authResult = await PublicClientApplication.AcquireTokenSilent(_env.SSO_BiometricScopes, accounts.FirstOrDefault())
                                .WithB2CAuthority(_userCache.AuthenticationType.GetAppTokenAuthority())
                                .ExecuteAsync();

        return UpdateUserInfo(authResult);
    }
    /// <summary>
    /// The ID token claims fill the user fields first. The access token and logged-on flag are
    /// assigned afterward, so they replace any values deserialized under those properties.
    /// </summary>
    private UserContext UpdateUserInfo(AuthenticationResult ar)
    {
        UserContext userContext = ParseIdToken(ar.IdToken);
        userContext.AccessToken = ar.AccessToken;
        userContext.IsLoggedOn = true;
        return userContext;
    }

    /// <summary>
    /// The first matching app-context flag wins. When neither flag is set, the default banner value
    /// is returned.
    /// </summary>
    private string GetBannerType()
    {
        if (_appContext.IsValroliaApp)
        {
            return "valrolia";
        }
        else if (_appContext.IsSyveLinApp)
        {
            return "syvelin";
        }

        return "branozo";
    }

    /// <summary>
    /// A JWT has three dot-separated Base64Url parts; the middle part holds the claims JSON that is
    /// mapped onto UserContext.
    /// </summary>
    private UserContext ParseIdToken(string idToken)
    {
        idToken = idToken.Split('.')[1];
        idToken = Base64UrlDecode(idToken);
        return JsonConvert.DeserializeObject<UserContext>(idToken);
    }

    /// <summary>
    /// Converts Base64Url to standard Base64 and restores the padding. For example, a length of 10
    /// gets (4 - 10 % 4) % 4 = 2 '=' characters, while a length of 12 gets none.
    /// </summary>
    private string Base64UrlDecode(string s)
    {
        s = s.Replace('-', '+').Replace('_', '/');
        s = s.PadRight(s.Length + (4 - s.Length % 4) % 4, '=');
        var byteArray = Convert.FromBase64String(s);
        var count = byteArray.Count();
        return Encoding.UTF8.GetString(byteArray, 0, count);
    }

    #endregion


}
