/*
 * Declares single sign-on operations that return a UserContext: sign-up, interactive and silent
 * sign-in by authentication type, a silent biometric token, and sign-out.
 */
using System.Threading.Tasks;
using Food.Definitions.Enums;
using Food.Services.Implementations;

namespace Food.Services
{
    public interface ISsoService
    {
        Task<UserContext> SignUpAsync();
        Task<UserContext> GetTokenSilentAsync(AuthenticationType authenticationType);
        Task<UserContext> SignInAsync(AuthenticationType authenticationType);
        Task SignOutAsync();
        Task<UserContext> GetBiometricTokenSilentAsync();
    }
}
