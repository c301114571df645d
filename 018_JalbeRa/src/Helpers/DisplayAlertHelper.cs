/*
 * Shows alerts on the main thread from any thread and returns a task that completes when the user
 * closes the dialog.
 */
using Microsoft.Maui.Controls;
using System.Threading.Tasks;

namespace JalbeRa.Helpers;

public static class DisplayAlertHelper
{
    public static Task Show(Page page, string title, string message, string accept)
    {
        TaskCompletionSource<object> tcs = new TaskCompletionSource<object>();

        Device.BeginInvokeOnMainThread(async () =>
        {
            await page.DisplayAlert(title, message, accept);
            // The task carries no value; it only signals that the alert was closed.
            tcs.SetResult(new object());
        });

        return tcs.Task;
    }

    public static Task<bool> Show(Page page, string title, string message, string yes, string no)
    {
        TaskCompletionSource<bool> tcs = new TaskCompletionSource<bool>();

        Device.BeginInvokeOnMainThread(async () =>
        {
            // The result is true when the user picks yes, false for no.
            tcs.SetResult(await page.DisplayAlert(title, message, yes, no));
        });

        return tcs.Task;
    }
}
