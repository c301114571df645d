/*
 * Sets up the loading page's biometric options from the stored biometric user and the device's
 * current biometric capability. Only an active, unlocked user gets a BiometricUserViewModel. The
 * device is then queried, and the answer decides whether fingerprint or Face ID is offered or
 * which error message appears. Without such a user, the user view model and every biometric flag
 * are cleared.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Authentication;
using Food.Application.ViewModels.Biometric;
using Food.Resources;
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Biometric.Implementations;

public class SetupBiometry : ISetupBiometry
{
    private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();
    private static IBiometricService _biometricService => DependencyService.Get<IBiometricService>();

    public async Task ExecuteAsync(LoadingViewModel loadingViewModel, CancellationToken cancellationToken)
    {
        await Task.Run(async () =>
        {
            var biometricUser = await _biometricUserService.GetActiveBiometricUserAsync();

            if (biometricUser != null && !biometricUser.BiometricsLocked)
            {
                loadingViewModel.BiometricUserViewModel = new BiometricUserViewModel(biometricUser);
                var biometricAvailability = await _biometricService.GetAvailabilityAsync(false);
                switch (biometricAvailability)
                {
                    case FingerprintAvailability.Available:
                        var authenticationType = await _biometricService.GetAuthenticationTypeAsync();
                        // The two type flags exclude each other. If the device reports
                        // availability with a type that is neither fingerprint nor face, both
                        // flags end up false and IsBiometricAvailable is false too.
                        loadingViewModel.IsFingerprintAvailable = authenticationType == AuthenticationType.Fingerprint;
                        loadingViewModel.IsFaceIdAvailable = authenticationType == AuthenticationType.Face;
                        loadingViewModel.IsBiometricAvailable =
                            loadingViewModel.IsFaceIdAvailable || 
                            loadingViewModel.IsFingerprintAvailable;

                        break;

                    case FingerprintAvailability.NoFingerprint:
                        // With no enrolled biometric on the device, biometry is disabled through
                        // the user service rather than only hidden. IsFingerprintAvailable and
                        // IsFaceIdAvailable keep whatever values they had before.
                        await _biometricUserService.DisableBiometryAsync(cancellationToken);
                        loadingViewModel.IsBiometricAvailable = false;
                        loadingViewModel.BiometricErrorMessage = OffersTextResource.LoadingPage_SignInPage_BiometricNotSupported;
                        break;

                    // Any other availability value leaves biometry configured but hides it and
                    // shows the temporary-issue message. The type flags are not reset here either.
                    default:
                        loadingViewModel.BiometricErrorMessage = OffersTextResource.LoadingPage_SignInPage_BiometricTemporaryIssue;
                        loadingViewModel.IsBiometricAvailable = false;
                        break;
                }
            }
            else 
            {
                // Clearing the user view model and all flags means the page offers no biometric
                // prompt for a missing or locked user.
                loadingViewModel.BiometricUserViewModel = null;
                loadingViewModel.IsBiometricAvailable = false;
                loadingViewModel.IsFingerprintAvailable = false;
                loadingViewModel.IsFaceIdAvailable = false;
            }
        });
    }
}
