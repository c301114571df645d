/*
 * Maps an authentication type to the SSO policy and authority strings held by the environment
 * configuration service.
 */
using Food.Definitions.Enums;
using Food.Services.EnvironmentConfigs;
using static Microsoft.Maui.Controls.DependencyService;

namespace Food.Application.Extensions;

public static class AuthenticationTypeExtension
{
    private static IEnvironmentConfigsService _env => Get<IEnvironmentConfigsService>();
    
    /// <summary>
    /// Only Password selects the password values; every other type falls to the biometric ones, and
    /// GetAppTokenAuthority below makes the same split.
    /// </summary>
    public static string GetAppTokenPolicy(this AuthenticationType authenticationType) 
        => authenticationType == AuthenticationType.Password
            ? _env.SSO_PolicyAuthentication
            : _env.SSO_BiometricPolicyAuthentication;

    public static string GetAppTokenAuthority(this AuthenticationType authenticationType) 
        => authenticationType == AuthenticationType.Password
            ? _env.SSO_AuthorityBase
            : _env.SSO_BiometricAuthorityBase;
}
