using JalbeRa.Definitions.Enums;

namespace Food.Helpers;

/// <summary>
/// Handle permission checking/asking logic.
/// </summary>
/// <typeparam name="TPermission">The permission to check/ask.</typeparam>
public static class PermissionHelper<TPermission> where TPermission : Permissions.BasePermission, new()
{
    private static JalbeRa.Services.IPermissionsService _permissionsService => DependencyService.Get<JalbeRa.Services.IPermissionsService>();

    /// <summary>
    /// Verifies the permission status and asks for permission only if needed.
    /// </summary>
    /// <returns>A task.</returns>
    public static async Task<bool> IsPermissionGrantedAsync()
    {
        // This can show the system permission prompt, not only check the current status.
        return await VerifyPermissionAsync() == PermissionResultEnum.Granted;
    }

    /// <summary>
    /// Asks the permission.
    /// </summary>
    /// <param name="context">The page context.</param>
    /// <param name="title">The title alert.</param>
    /// <param name="exception">The permission message.</param>
    /// <param name="accept">The button confirmation message.</param>
    /// <returns>A task.</returns>
    public static async Task<PermissionResultEnum> AskPermissionFlowAsync(Page context, string title, string exception, string accept)
    {
        // Two attempts: if the first is not granted, the explanation alert is shown and the
        // request is made once more.
        var permissionsResult = await VerifyPermissionAsync(context, title, exception);

        if (permissionsResult != PermissionResultEnum.Granted)
        {
            await DisplayAlertHelper.Show(context, title, exception, accept);

            permissionsResult = await VerifyPermissionAsync(context, title, exception);
        }

        return permissionsResult;
    }

    /// <summary>
    /// Verifies the permission status and asks for permission only if needed.
    /// </summary>
    /// <param name="context">The page context.</param>
    /// <param name="title">The title alert.</param>
    /// <param name="exception">The permission message.</param>
    /// <returns>A task.</returns>
    public static async Task<PermissionResultEnum> VerifyPermissionAsync(Page context, string title, string exception)
    {
        // An exception from the permission API becomes an alert plus Denied, so callers never see
        // it.
        try
        {
            return await VerifyPermissionAsync();
        }
        catch (Exception)
        {
            await DisplayAlertHelper.Show(context, title, exception, "ok");
        }

        return PermissionResultEnum.Denied;
    }

    /// <summary>
    /// Asks for permission.
    /// </summary>
    /// <returns>The permission result.</returns>
    public static async Task<PermissionResultEnum> VerifyPermissionAsync()
    {
        // A request is made only when the permission is not already granted, so repeat calls skip
        // the prompt.
        if (await _permissionsService.CheckStatusAsync<TPermission>() != PermissionStatus.Granted)
        {
            // ConfigureAwait(false) means the rest of this method may run off the main thread.
            var status = await _permissionsService.RequestAsync<TPermission>().ConfigureAwait(false);

            // Any status other than granted or denied, such as restricted or limited, maps to
            // Unknown.
            return status switch
            {
                PermissionStatus.Granted => PermissionResultEnum.Granted,
                PermissionStatus.Denied => PermissionResultEnum.Denied,
                _ => PermissionResultEnum.Unkown,
            };
        }
        return PermissionResultEnum.Granted;
    }
}
