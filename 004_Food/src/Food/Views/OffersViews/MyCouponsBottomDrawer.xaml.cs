/*
 * Bottom drawer for the offers screens with two button handlers: one opens the card registration
 * web view, and the other opens the Dortevik benefits drawer. Each handler runs its work inside
 * HandleExceptionAsync and then UseLockAsync. The web view gets a Closing callback that may send a
 * member to the Account tab.
 */
using System.Diagnostics.CodeAnalysis;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Services;
using Food.Views.WebViews;
using JalbeRa.Controls;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MyCouponsBottomDrawer : Components.BottomDrawer
{
    /// <summary>
    /// Both services are looked up from DependencyService on every access, not stored.
    /// </summary>
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    private static Application.Caches.IUserCache _userCache => DependencyService.Get<Application.Caches.IUserCache>();

    public MyCouponsBottomDrawer()
    {
        InitializeComponent();

        BindingContext = this;
    }

    [SuppressMessage("CodeQuality", "IDE0051:Supprimer les membres privés non utilisés", Justification = "<En attente>")]
    private async void JoinDortevikButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                WebViewView webviewview = await _webviews.GetCardRegistrationWebViewAsync();
                // When the web view closes, this only navigates if the cached user is a member. A
                // null user counts as not a member. It then shows a new MasterPage switched to the
                // Account tab.
                webviewview.Closing += async _ =>
                {
                    if (!(_userCache.User?.IsMember ?? false)) return;

                    MasterPage masterPage = new();
                    await masterPage.SwitchToTabAsync(NavigationStackEnum.Account, true);
                    await App.NavigateToPageAsync(masterPage);
                };

                // Anonymous users get a LoadingPage pushed on Navigation instead of the web view,
                // even though the web view was already fetched and hooked.
                if (_userCache.User.AuthenticationStatus is AuthenticationStatus.Anonymous)
                {
                    await Navigation.PushAsync(new LoadingPage(true));
                }
                else
                {
                    await InnerNavigation.PushAsync(webviewview, true);
                }

                // Runs after either branch, so the modal on InnerNavigation is popped whichever
                // page was pushed.
                await InnerNavigation.PopModalAsync();
            });
        });
    }

    [SuppressMessage("CodeQuality", "IDE0051:Supprimer les membres privés non utilisés", Justification = "<En attente>")]
    private async void LearnAboutTheProgramButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Opens the benefits drawer as a modal, passing false to its constructor.
                await InnerNavigation.PushModalAsync(new AccountViews.BenefitsDrawer_Dortevik(false));
            });
        });
    }
}
