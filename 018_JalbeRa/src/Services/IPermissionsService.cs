using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services;

/// <summary>
/// Tracks whether a permission request is in progress, and checks and asks the device's permissions.
/// </summary>
public interface IPermissionsService
{
    /// <summary>
    /// Gets or sets a value indicating whether this instance is requesting permission.
    /// </summary>
    /// <value>
    ///   <c>true</c> if this instance is requesting permission; otherwise, <c>false</c>.
    /// </value>
    bool IsRequestingPermission { get; set; }

    /// <summary>
    /// The permission's status on the device.
    /// </summary>
    Task<PermissionStatus> CheckStatusAsync<TPermission>() where TPermission : Permissions.BasePermission, new();

    /// <summary>
    /// Asks the user for the permission.
    /// </summary>
    Task<PermissionStatus> RequestAsync<TPermission>() where TPermission : Permissions.BasePermission, new();
}
