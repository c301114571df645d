/*
 * Shows the platform's biometric prompt and turns its outcome into a session sign-in, returning a
 * FingerprintAuthenticationResultStatus. The prompt runs on the main thread and its result is
 * stored in a local variable; the rest runs on a thread-pool task. A successful scan signs in with
 * the Biometrics type, and a fallback request signs in through Auth0. Only a successful session
 * yields Succeeded. Every other path restores the greeting flags and returns the prompt's status,
 * which may have been changed to Failed.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Authentication;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Models;
using JalbeRa.Services;
using Food.Services;
using AuthenticationType = Food.Definitions.Enums.AuthenticationType;
using Food.Resources;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Biometric.Implementations;

public class BiometricSignIn : IBiometricSignIn
{
    private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();
    private static IBiometricService _biometricService => DependencyService.Get<IBiometricService>();
    private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();
    private static IThreadService _threadService => DependencyService.Get<IThreadService>();

    public async Task<FingerprintAuthenticationResultStatus> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType, CancellationToken cancellationToken)
        => await Task.Run(async () =>
        {
            // BiometricUserViewModel is dereferenced here, so the setup flow must have assigned it
            // before this runs.
            var configuration = new AuthenticationRequestConfiguration(
                OffersTextResource.LoadingPage_SignInPage_LogIn,
                loadingViewModel.BiometricUserViewModel.FullName)
            {
                FallbackTitle = OffersTextResource.LoadingPage_SignInPage_SignInManually,
                CancelTitle= OffersTextResource.LoadingPage_SignInPage_Cancel
            };

            FingerprintAuthenticationResult biometricAuthResult = null;

            // Awaiting the main-thread wrapper ensures biometricAuthResult is assigned before the
            // checks below read it.
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                var authResult = await _biometricService.AuthenticateAsync(configuration);
                biometricAuthResult = authResult;
            });


            loadingViewModel.ShowGreeting = false;
            loadingViewModel.AfterDelay = true;

            if (biometricAuthResult.Authenticated)
            {
                var authenticatedSession = await _authentication.GetAuthenticatedSessionAsync(viewType, AuthenticationType.Biometrics);

                if (authenticatedSession.Authenticated)
                {
                    return FingerprintAuthenticationResultStatus.Succeeded;
                }
                else if (!authenticatedSession.Authenticated)
                {
                    // A scan that passed on the device but whose session was rejected hides
                    // biometrics and reports Failed. Unlike the fallback and cancel paths, it does
                    // not lock biometrics.
                    loadingViewModel.IsBiometricAvailable = false;
                    biometricAuthResult.Status = FingerprintAuthenticationResultStatus.Failed;
                }
            }
            else if (biometricAuthResult.Status == FingerprintAuthenticationResultStatus.FallbackRequested)
            {
                var authenticatedSession = await _authentication.GetAuthenticatedSessionAsync(viewType, AuthenticationType.Auth0);

                if (authenticatedSession.Authenticated)
                {
                    return FingerprintAuthenticationResultStatus.Succeeded;
                }
                else
                {
                    loadingViewModel.IsBiometricAvailable = false;
                    // A failed manual fallback hides the option on this screen and also locks
                    // biometrics through the user service.
                    await _biometricUserService.LockBiometricsAsync();
                }
            }
            else if (biometricAuthResult.Status == FingerprintAuthenticationResultStatus.Canceled)
            {
                // Cancelling locks biometrics just like a failed manual sign-in.
                loadingViewModel.IsBiometricAvailable = false;
                await _biometricUserService.LockBiometricsAsync();
            }

            // Every path that does not return Succeeded reaches this, including prompt statuses
            // that match no branch above.
            loadingViewModel.ShowGreeting = true;
            loadingViewModel.AfterDelay = false;

            return biometricAuthResult.Status;
        });
}
