using JalbeRa.Services;

namespace Food.Helpers;
/// <summary>
/// Shows alerts on the main thread.
/// </summary>
public static class DisplayAlertHelper
{
    private static IThreadService _threadService => DependencyService.Get<IThreadService>();

    /// <summary>
    /// Shows an alert with a single button.
    /// </summary>
    public static Task Show(Page page, string title, string message, string accept)
    {
        // The alert runs on the main thread while the caller awaits the task, which completes only
        // after the user dismisses the alert.
        var tcs = new TaskCompletionSource<object>();
        // The dispatch task is discarded, so an exception thrown while showing the alert leaves
        // the returned task pending.
        _ = _threadService.InvokeOnMainThreadAsync(async () =>
        {
            await page.DisplayAlert(title, message, accept);
            tcs.TrySetResult(new object());
        });
        return tcs.Task;
    }
    /// <summary>
    /// Shows an alert with a yes and a no button.
    /// </summary>
    public static Task<bool> Show(Page page, string title, string message, string yes, string no)
    {
        var tcs = new TaskCompletionSource<bool>();
        // Returns true for the yes button and false for the no button.
        _ = _threadService.InvokeOnMainThreadAsync(async () =>
        {
            var response = await page.DisplayAlert(title, message, yes, no);
            tcs.TrySetResult(response);
        });
        return tcs.Task;
    }
}
