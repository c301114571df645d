/*
 * Shows a message as a success, warning, error or info toast. Each call defaults to showing an
 * icon and to a duration of 2000.
 */
namespace Food.Services;

public interface IToastNotificationService
{
    Task ShowSuccessAsync(string message, bool hasIcon = true, int duration = 2000);

    Task ShowWarningAsync(string message, bool hasIcon = true, int duration = 2000);

    Task ShowErrorAsync(string message, bool hasIcon = true, int duration = 2000);

    Task ShowInfoAsync(string message, bool hasIcon = true, int duration = 2000);
}
