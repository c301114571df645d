/*
 * Declares biometric members: availability with an optional alternative-authentication flag,
 * cancellable authentication driven by a request configuration, the authentication type, and
 * synchronous members to save state and report settings changes.
 */
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Models;
using System.Threading;
using System.Threading.Tasks;

namespace JalbeRa.Services
{
    public interface IBiometricService
    {
        Task<FingerprintAvailability> GetAvailabilityAsync(bool allowAlternativeAuthentication = false);
        Task<FingerprintAuthenticationResult> AuthenticateAsync(AuthenticationRequestConfiguration authRequestConfig, CancellationToken cancellationToken = default);
        Task<AuthenticationType> GetAuthenticationTypeAsync();

        void SaveBiometricState();
        bool HasBiometricSettingsChanged();

    }
}
