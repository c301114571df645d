/*
 * Thin wrapper over MAUI Permissions for checking and requesting a permission type, plus a
 * settable flag.
 */
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services.Implementations
{
    public class PermissionsService : IPermissionsService
    {
        /// <summary>
        /// Neither method here reads or changes this flag.
        /// </summary>
        public bool IsRequestingPermission { get; set; }

        public Task<PermissionStatus> CheckStatusAsync<TPermission>() where TPermission : Permissions.BasePermission, new()
            => Permissions.CheckStatusAsync<TPermission>();

        public Task<PermissionStatus> RequestAsync<TPermission>() where TPermission : Permissions.BasePermission, new()
            => Permissions.RequestAsync<TPermission>();
    }
}
