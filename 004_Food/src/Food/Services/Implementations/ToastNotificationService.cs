using Food.Application.Services;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using JalbeRa.Controls.Popups.Services.Implementations;

namespace Food.Services.Implementations;

/// <summary>
/// Provides toast notifications.
/// </summary>
public class ToastNotificationService : IToastNotificationService
{
    /// <summary>
    /// Shows the success toast.
    /// </summary>
    /// <param name="message">The message to show.</param>
    /// <param name="hasIcon">If the toast has an icon.</param>
    /// <param name="duration">The duration.</param>
    /// <returns>A task.</returns>
    public async Task ShowSuccessAsync(string message, bool hasIcon = true, int duration = 2000)
    {
        await ShowBaseAsync(message, ToastTypeEnum.Success, hasIcon, duration);
    }

    /// <summary>
    /// Shows the warning toast.
    /// </summary>
    /// <param name="message">The message to show.</param>
    /// <param name="hasIcon">If the toast has an icon.</param>
    /// <param name="duration">The duration.</param>
    /// <returns>A task.</returns>
    public async Task ShowWarningAsync(string message, bool hasIcon = true, int duration = 2000)
    {
        await ShowBaseAsync(message, ToastTypeEnum.Warning, hasIcon, duration);
    }

    /// <summary>
    /// Shows the error toast.
    /// </summary>
    /// <param name="message">The message to show.</param>
    /// <param name="hasIcon">If the toast has an icon.</param>
    /// <param name="duration">The duration.</param>
    /// <returns>A task.</returns>
    public async Task ShowErrorAsync(string message, bool hasIcon = true, int duration = 2000)
    {
        await ShowBaseAsync(message, ToastTypeEnum.Error, hasIcon, duration);
    }

    /// <summary>
    /// Shows the info toast.
    /// </summary>
    /// <param name="message">The message to show.</param>
    /// <param name="hasIcon">If the toast has an icon.</param>
    /// <param name="duration">The duration.</param>
    /// <returns>A task.</returns>
    public async Task ShowInfoAsync(string message, bool hasIcon = true, int duration = 2000)
    {
        await ShowBaseAsync(message, ToastTypeEnum.Info, hasIcon, duration);
    }

    /// <summary>
    /// Pushes the toast and then waits out its display time, so callers that await this return only
    /// after the close has been scheduled.
    /// </summary>
    private async Task ShowBaseAsync(string message, ToastTypeEnum type, bool hasIcon, int duration)
    {
        await PopupNavigation.Instance.PushAsync(new ToastPopup(message, type, hasIcon), true);

        await DelayClose(duration);
    }

    private Task DelayClose(int duration)
    {
        // The pop runs in a continuation after the delay, and the task it returns is not
        // unwrapped, so awaiting this does not wait for the pop to finish.
        return Task.Delay(duration).ContinueWith(async _ =>
        {
            // Removing when no toast is showing is avoided. This removes the oldest toast on the
            // stack, leaving any other popup pushed during the delay in place.
            var toast = PopupNavigation.Instance.PopupStack.OfType<ToastPopup>().FirstOrDefault();
            if (toast != null)
            {
                await PopupNavigation.Instance.RemovePageAsync(toast, true);
            }
        });
    }
}
