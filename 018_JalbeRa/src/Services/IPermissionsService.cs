namespace JalbeRa.Services;

/// <summary>
/// Tracks whether a permission request is in progress.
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
}
