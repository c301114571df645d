/*
 * Debug page for trying out the four toast notification kinds (success, warning, error and info),
 * each with or without an icon. Every button handler passes an icon flag to one of four helpers.
 * Each helper calls the matching method on the toast service through UseLockAsync, and that call
 * is wrapped in HandleExceptionAsync; both come from BaseComponentPage.
 */
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;
public partial class ToastNotificationsPage : BaseComponentPage {
    /// <summary>
    /// Expression-bodied, so DependencyService.Get runs on every read and the service is never
    /// cached on the page.
    /// </summary>
    protected static IToastNotificationService _toastNotificationService
        => DependencyService.Get<IToastNotificationService>();


    public ToastNotificationsPage() {
        InitializeComponent();

        // The page is its own binding context, so XAML bindings resolve against this page's
        // members.
        BindingContext = this;
    }

    private async Task ShowSuccessToast(bool hasIcon) {
        // The lock call runs inside the lambda given to HandleExceptionAsync, so the lock and the
        // toast call both sit within the exception wrapper.
        await HandleExceptionAsync(async () => {
            await UseLockAsync(async () => {
                await _toastNotificationService.ShowSuccessAsync("Une simple notification de succès", hasIcon);
            });
        });
    }

    private async Task ShowWarningToast(bool hasIcon) {
        await HandleExceptionAsync(async () => {
            await UseLockAsync(async () => {
                await _toastNotificationService.ShowWarningAsync("Une simple notification d’avertissement", hasIcon);
            });
        });
    }

    private async Task ShowErrorToast(bool hasIcon) {
        await HandleExceptionAsync(async () => {
            await UseLockAsync(async () => {
                await _toastNotificationService.ShowErrorAsync("Une simple notification d’échec", hasIcon);
            });
        });
    }

    private async Task ShowInfoToast(bool hasIcon) {
        await HandleExceptionAsync(async () => {
            await UseLockAsync(async () => {
                await _toastNotificationService.ShowInfoAsync("Une simple notification d’information", hasIcon);
            });
        });
    }

    /// <summary>
    /// Async void matches the EventHandler signature; plain buttons pass false for no icon.
    /// </summary>
    private async void ShowSuccessToastButton_Clicked(object sender, EventArgs e) {
        await ShowSuccessToast(false);
    }

    private async void ShowWarningToastButton_Clicked(object sender, EventArgs e) {
        await ShowWarningToast(false);
    }

    private async void ShowErrorToastButton_Clicked(object sender, EventArgs e) {
        await ShowErrorToast(false);
    }

    private async void ShowInfoToastButton_Clicked(object sender, EventArgs e) {
        await ShowInfoToast(false);
    }

    /// <summary>
    /// Icon variants reuse the same helpers, passing true to show the icon.
    /// </summary>
    private async void ShowSuccessToastIconButton_Clicked(object sender, EventArgs e) {
        await ShowSuccessToast(true);
    }

    private async void ShowWarningToastIconButton_Clicked(object sender, EventArgs e) {
        await ShowWarningToast(true);
    }

    private async void ShowErrorToastIconButton_Clicked(object sender, EventArgs e) {
        await ShowErrorToast(true);
    }

    private async void ShowInfoToastIconButton_Clicked(object sender, EventArgs e) {
        await ShowInfoToast(true);
    }
}
