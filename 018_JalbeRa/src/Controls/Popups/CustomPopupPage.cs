using JalbeRa.Services;

namespace JalbeRa.Controls.Popups.PopupPages;

/// <summary>
/// Popup page with the exception handling and the one-at-a-time lock of the other custom pages.
/// </summary>
public class CustomPopupPage : PopupPage
{
    protected static IExceptionHandlingService _exceptionHandler => DependencyService.Get<IExceptionHandlingService>();

    private readonly object _lockObject = new();
    private bool _isLockInUse;

    public static Task HandleExceptionAsync(Func<Task> task) => _exceptionHandler.HandleAsync(task);

    /// <summary>
    /// A call made while another one runs is dropped, not queued, so a double tap acts once.
    /// </summary>
    public async Task UseLockAsync(Func<Task> task)
    {
        lock (_lockObject)
        {
            if (_isLockInUse)
                return;
            _isLockInUse = true;
        }
        try
        {
            await task();
        }
        finally
        {
            _isLockInUse = false;
        }
    }
}
