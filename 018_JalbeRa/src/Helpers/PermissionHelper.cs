/*
 * Checks and requests a MAUI permission type through the registered permissions service and folds
 * the platform status into the app's three-way result. The page overloads add alerts, and the page
 * flow overload gives the user a second request after an explanatory alert.
 */
using Microsoft.Maui.ApplicationModel;
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Helpers;

/// <summary>
/// Because this is a static generic class, each permission type gets its own closed class, yet the
/// service is still resolved again from DependencyService on every access.
/// </summary>
public static class PermissionHelper<TPermission> where TPermission : Permissions.BasePermission, new()
{
    private static IPermissionsService _permissionsService => Microsoft.Maui.Controls.DependencyService.Get<IPermissionsService>();

    public static async Task<bool> IsPermissionGrantedAsync()
    {
        var permissionResult = await VerifyPermissionAsync();

        return permissionResult == PermissionResultEnum.Granted;
    }

    public static async Task<PermissionResultEnum> AskPermissionFlowAsync()
    {
        return await VerifyPermissionAsync();
    }

    public static async Task<PermissionResultEnum> VerifyPermissionAsync()
    {
        try
        {
            var permissionStatus = await _permissionsService.CheckStatusAsync<TPermission>();

            if (permissionStatus != PermissionStatus.Granted)
            {
                // Marks on the service that a request is under way before asking; the page
                // overload does not set this.
                _permissionsService.IsRequestingPermission = true;

                var requestResults = await _permissionsService.RequestAsync<TPermission>();

                // Granted maps to Granted and Denied to Denied; every other status the request
                // returns counts as Cancelled.
                if (requestResults == PermissionStatus.Granted)
                {
                    return PermissionResultEnum.Granted;
                }
                else if (requestResults == PermissionStatus.Denied)
                {
                    return PermissionResultEnum.Denied;
                }
                else
                {
                    return PermissionResultEnum.Cancelled;
                }
            }

            return PermissionResultEnum.Granted;
        }
        catch (Exception ex)
        {
            // Any failure while checking or requesting is reported as Denied, with nothing shown
            // to the user.
            return PermissionResultEnum.Denied;
        }
    }

    public static async Task<PermissionResultEnum> AskPermissionFlowAsync(Microsoft.Maui.Controls.Page context, string title, string exception, string accept)
    {
        var permissionResult = await VerifyPermissionAsync(context, title, exception);

        // On a result other than Granted, the alert is shown with the accept text and the
        // permission is checked once more; that second result is returned whatever it is.
        if (permissionResult != PermissionResultEnum.Granted)
        {
            await DisplayAlertHelper.Show(context, title, exception, accept);

            permissionResult = await VerifyPermissionAsync(context, title, exception);
        }

        return permissionResult;
    }

    public static async Task<PermissionResultEnum> VerifyPermissionAsync(Microsoft.Maui.Controls.Page context, string title, string exception)
    {
        try
        {
            var permissionStatus = await _permissionsService.CheckStatusAsync<TPermission>();

            if (permissionStatus != PermissionStatus.Granted)
            {
                var requestResults = await _permissionsService.RequestAsync<TPermission>();

                if (requestResults == PermissionStatus.Granted)
                {
                    return PermissionResultEnum.Granted;
                }
                else if (requestResults == PermissionStatus.Denied)
                {
                    return PermissionResultEnum.Denied;
                }
                else
                {
                    return PermissionResultEnum.Cancelled;
                }
            }

            return PermissionResultEnum.Granted;
        }
        catch (Exception ex)
        {
            // An error shows an alert with the given title and message and a fixed Ok button, then
            // falls through to Denied. In the flow overload, this alert can come before the flow's
            // own alert.
            await DisplayAlertHelper.Show(context, title, exception, "Ok");
        }

        return PermissionResultEnum.Denied;
    }
}
