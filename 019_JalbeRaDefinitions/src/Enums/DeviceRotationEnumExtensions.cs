/*
 * Converts a DeviceRotation to its angle in degrees; Rotation90 gives 90, and any unlisted or
 * undefined value gives 0.
 */
namespace JalbeRa.Definitions.Enums;

public static class DeviceRotationEnumExtensions
{
    public static int GetDegrees(this DeviceRotation deviceRotation)
    {
        return deviceRotation switch
        {
            DeviceRotation.Rotation90 => 90,
            DeviceRotation.Rotation180 => 180,
            DeviceRotation.Rotation270 => 270,
            _ => 0,
        };
    }
}
