/*
 * Lets the signed-in user delete their account. The view binds to itself and exposes a validation
 * message, a toggle flag and a loyalty check read from the user cache. The delete button runs the
 * delete use case under the shared exception handler and lock while the button shows an indicator.
 * A known deletion failure becomes the on-screen message and is tracked. Success opens a
 * confirmation drawer whose closing signs the user out. A second button opens a web view for
 * deleting the SSO account, and drawer buttons close whichever drawer contains them.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.User;
using Food.Components;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Resources;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;

namespace Food.Views.AccountViews;

public partial class DeleteAccountView : CustomContentView
{
    /// <summary>
    /// Backed by bindable properties so XAML bindings see changes; the message starts as null.
    /// </summary>
    private static readonly BindableProperty ValidationErrorMessageProperty = BindableProperty<DeleteAccountView>.Create<string>(x => x.ValidationErrorMessage, default(string), null, null, null, null, BindingMode.OneWay);
    private static readonly BindableProperty IsValroliaAccountToggledProperty = BindableProperty<DeleteAccountView>.Create<bool>(x => x.IsValroliaAccountToggled, default(bool), null, null, null, null, BindingMode.OneWay);

    /// <summary>
    /// Each access calls DependencyService.Get again rather than holding a stored instance.
    /// </summary>
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IDeleteAccount _deleteAccount => DependencyService.Get<IDeleteAccount>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public DeleteAccountView()
    {
        InitializeComponent();

        // Makes the view its own binding source, so XAML can bind directly to
        // ValidationErrorMessage and the other properties.
        BindingContext = this;
    }

    /// <summary>
    /// False when there is no cached user, when the loyalty is another program, or when the primary
    /// card number is missing or only whitespace.
    /// </summary>
    public bool UserHasIxviNiaLoyalty => _userCache.User?.StoreLoyalty == LoyaltyProgramEnum.IxviNia && !string.IsNullOrWhiteSpace(_userCache.User?.PrimaryCard?.Number);

    public string ValidationErrorMessage
    {
        get => (string)GetValue(ValidationErrorMessageProperty);
        set => SetValue(ValidationErrorMessageProperty, value);
    }

    public bool IsValroliaAccountToggled
    {
        get => (bool)GetValue(IsValroliaAccountToggledProperty);
        set => SetValue(IsValroliaAccountToggledProperty, value);
    }

    private async void DeleteAccountButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Both button handlers run inside UseLockAsync.
            await UseLockAsync(async () =>
            {
                // Disposed when this lambda exits, so the indicator is released on the early
                // returns from the catch blocks as well as on success.
                await using var indicatorHandle = await ((CustomButton)sender).UseIndicatorAsync(DeleteSubmitActivityIndicator);
                // The four known exceptions each show their message, are tracked, and return
                // without opening the drawer or signing out; any other exception goes on to
                // HandleExceptionAsync.
                try
                {
                    await _deleteAccount.ExecuteAsync();
                }
                catch (LoyaltyProgramNotSupportedException loyaltyProgramNotSupportedException)
                {
                    ValidationErrorMessage = loyaltyProgramNotSupportedException.Message;

                    _trackingService.TrackAccountDeletionError(GetType(), loyaltyProgramNotSupportedException);

                    return;
                }
                catch (InvalidCardException invalidCardException)
                {
                    ValidationErrorMessage = invalidCardException.Message;

                    _trackingService.TrackAccountDeletionError(GetType(), invalidCardException);

                    return;
                }
                catch (UnableToDeleteAccountException unableToDeleteAccountException)
                {
                    ValidationErrorMessage = unableToDeleteAccountException.Message;

                    _trackingService.TrackAccountDeletionError(GetType(), unableToDeleteAccountException);

                    return;
                }
                catch (MissingValroliaClientIdException missingValroliaClientIdException)
                {
                    ValidationErrorMessage = missingValroliaClientIdException.Message;

                    _trackingService.TrackAccountDeletionError(GetType(), missingValroliaClientIdException);

                    return;
                }

                // Reached only when ExecuteAsync finished without throwing.
                _trackingService.TrackDeleteAccountConfirmation(GetType());

                // A new drawer is built from the template on each successful deletion.
                BottomDrawer drawer = (BottomDrawer)ConfirmDeletionDrawerTemplate.CreateContent();

                // Sign-out is deferred until the confirmation drawer closes.
                drawer.Closing += async () =>
                {
                    await App.SignOutAsync();
                };

                await InnerNavigation.PushModalAsync(drawer);
            });
        });
    }

    private async void DeleteMyDortevikIDButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                _trackingService.TrackAccountDeleteDortevik(GetType());

                WebViewView webView = _webViewService.GetDeleteSsoAccountWebView();

                // Pops the navigation stack when the web view closes; the event argument is
                // ignored.
                webView.Closing += async _ => await InnerNavigation.PopAsync();

                await InnerNavigation.PushAsync(webView);
            });
        });
    }

    private void DrawerButton_Clicked(object sender, EventArgs e)
    {
        // Walks up the visual tree from the clicked button to the nearest enclosing BottomDrawer.
        BottomDrawer? ancestor = ((CustomButton)sender)?.Ancestors().OfType<BottomDrawer>().FirstOrDefault();

        if (ancestor is null)
            return;

        // Not awaited, so the handler returns before the drawer finishes closing.
        ancestor.CloseAsync();
    }

    private void OnToggled(object sender, ToggledEventArgs e)
    {
        // Copies the switch state into IsValroliaAccountToggled.
        CustomContentView.HandleException(() => IsValroliaAccountToggled = e.Value);
    }
}
