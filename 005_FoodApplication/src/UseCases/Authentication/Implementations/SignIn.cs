/*
 * Runs the Auth0 sign-in on a thread-pool task and maps the session into a SignInViewModel. It
 * hides the loading screen's greeting while the request runs. The greeting is restored on every
 * outcome except a successful sign-in: a thrown error, lost biometric data or an unauthenticated
 * session.
 */
using Food.Application.ViewModels.Authentication;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Services;
using Food.Application.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Authentication.Implementations;

public class SignIn : ISignIn
{
    private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();
    private static IBiometricUserService _biometric => DependencyService.Get<IBiometricUserService>();

    public async Task<SignInViewModel> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType)
        => await Task.Run(async () =>
        {
            var viewModel = new SignInViewModel();

            // The flags belong to the loading page view model the caller passes in, so the page
            // reacts to them while authentication is in progress.
            loadingViewModel.ShowGreeting = false;
            loadingViewModel.AfterDelay = true;

            AuthenticatedSessionModel session;
            try
            {
                session = await _authentication.GetAuthenticatedSessionAsync(viewType, AuthenticationType.Auth0);
            }
            catch
            {
                // A failure that throws (no network, the retry refused) restores the greeting as a
                // returned failure does.
                loadingViewModel.ShowGreeting = true;
                loadingViewModel.AfterDelay = false;
                throw;
            }

            // Lost biometric data is checked first, so it raises BiometricDataNotFoundException
            // even when the session is also marked authenticated.
            if (session.BiometricDataLost)
            {
                loadingViewModel.ShowGreeting = true;
                loadingViewModel.AfterDelay = false;

                throw new BiometricDataNotFoundException("Biometric data lost, biometric data need to be reset.");
            }
            else if (session.Authenticated)
            {
                // Biometric enrolment is attempted before the flags are copied. The success path
                // returns with the greeting still hidden.
                await _biometric.TryEnableBiometricAsync(viewType);
                viewModel.IsAuthenticated = session.Authenticated;
                viewModel.IsNewUser = session.IsNewUser;

                return viewModel;
            }
            else
            {
                loadingViewModel.ShowGreeting = true;
                loadingViewModel.AfterDelay = false;
            }

            // An unauthenticated session returns a view model whose IsAuthenticated was never set.
            return viewModel;
        });
}
