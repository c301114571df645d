using Microsoft.Maui.Graphics;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Services;
namespace JalbeRa.Services;

/// <summary>
/// Service for rotating the content on the view to any angle.
/// </summary>
public interface IOrientationService
{
    /// <summary>
    /// Raised with the new DeviceRotation whenever the device orientation changes.
    /// </summary>
    event Handler<DeviceRotation> OnOrientationChanged;

    /// <summary>
    /// Set the content rotation of an app.
    /// </summary>
    void SetContentRotation(DeviceRotation rotation);
}
