/*
 * Creates an account through the authentication service. On success it tries to enable biometrics
 * and reports the session's authenticated and new-user flags. Its greeting handling matches the
 * sign-in flow, but it catches no errors: if account creation throws, ShowGreeting stays false and
 * AfterDelay stays true.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Authentication;
using Food.Services;
using Food.Application.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Authentication.Implementations;

public class SignUp : ISignUp
{
    private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();
    private static IBiometricUserService _biometric => DependencyService.Get<IBiometricUserService>();

    public async Task<SignUpViewModel> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType)
        => await Task.Run(async () =>
        {
            var viewModel = new SignUpViewModel();

            loadingViewModel.ShowGreeting = false;
            loadingViewModel.AfterDelay = true;

            var session = await _authentication.CreateAccountAsync(viewType);

            if (session.Authenticated)
            {
                await _biometric.TryEnableBiometricAsync(viewType);
                viewModel.IsAuthenticated = session.Authenticated;
                viewModel.IsNewUser = session.IsNewUser;

                return viewModel;
            }
            else
            {
                // An unauthenticated session restores the greeting and returns a view model whose
                // flags were never set.
                loadingViewModel.ShowGreeting = true;
                loadingViewModel.AfterDelay = false;
            }

            return viewModel;
        });
}
