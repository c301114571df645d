namespace JalbeRa.Definitions.Enums
{
    /// <summary>
    /// Kept separate from the MAUI type, so values must be mapped explicitly rather than cast.
    /// </summary>
    public enum DeviceOrientation // INFO: Duplicate of MAUI values to hopefully avoid having to force the client app to always reference Microsoft.Maui.Controls via JalbeRa.Definitions.
    {
        Unknown,
        Portrait,
        Landscape
    }

    /// <summary>
    /// Unknown is 0, so Rotation0 is 1 and does not equal its angle.
    /// </summary>
    public enum DeviceRotation // INFO: Same issue as with DeviceOrientation above.
    {
        Unknown,
        Rotation0,
        Rotation90,
        Rotation180,
        Rotation270,
        /// <summary>
        /// Lying flat: no rotation to follow.
        /// </summary>
        FaceUpOrFaceDown,

        // The names the app reads the same rotations under (turned clockwise is landscape left,
        // as the Android orientation service maps them).
        PortraitUp = Rotation0,
        PortraitDown = Rotation180,
        LandscapeLeft = Rotation90,
        LandscapeRight = Rotation270,
        ClockwiseRotation = Rotation90,
        CounterclockwiseRotation = Rotation270
    }
}
