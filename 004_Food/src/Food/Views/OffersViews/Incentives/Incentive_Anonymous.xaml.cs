/*
 * Shows the sign-in choices to an anonymous user: one button logs in by QR authentication and the
 * other runs the sign-up flow. Each click handler runs inside the base class's
 * HandleExceptionAsync and UseLockAsync wrappers. It passes the view's own type to the service. It
 * then calls AuthenticationHelper.HandlePostAuthAsync with the new-user flag only after
 * authentication succeeds.
 */
using Food.Application.UseCases.Authentication;
using Food.Application.ViewModels.Authentication;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Helpers;
using Food.Services;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
namespace Food.Views.OffersViews.Incentives;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class Incentive_Anonymous : CustomContentView
{
    /// <summary>
    /// Expression-bodied, so the DependencyService lookup runs on every access rather than once.
    /// </summary>
    private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();

    private static ISignUp _signUp => DependencyService.Get<ISignUp>();
    #region LIFE
    public Incentive_Anonymous()
    {
        InitializeComponent();
        // Bindings declared inside this stack layout resolve against this view's members.
        Incentive_AnonymousStackLayout.BindingContext = this;
    }
    #endregion
    #region EVENT
    private async void LoginButton_Clicked(object sender,EventArgs e)
    {
        await HandleExceptionAsync(async () => 
        {
            await UseLockAsync(async () => 
            {
                AuthenticatedSessionModel result = await _authentication.GetAuthenticatedSessionAsync(GetType(), AuthenticationType.QR);
                // A failed or cancelled login leaves the user on this view with no navigation.
                if (result.Authenticated)
                {
                    await AuthenticationHelper.HandlePostAuthAsync(Navigation,result.IsNewUser);
                }
            });
        });
    }
    private async void CreateAccountButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // A fresh LoadingViewModel is created for every sign-up attempt.
                SignUpViewModel vm = await _signUp.ExecuteAsync(new LoadingViewModel(), GetType());
                if (vm.IsAuthenticated)
                {
                    await AuthenticationHelper.HandlePostAuthAsync(Navigation,vm.IsNewUser);
                }
            });
        });
    }
    #endregion
}
