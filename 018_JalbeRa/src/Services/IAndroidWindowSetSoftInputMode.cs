namespace JalbeRa.Services;

/// <summary>
///   Represents an Service that can set the SoftInputMode property of an Android Window
/// </summary>
public interface IAndroidWindowSetSoftInputMode
{
    /// <summary>
    /// Set to adjust the resize to the listen mode.
    /// </summary>
    void SetSoftInputModeAdjustResize();
    /// <summary>
    /// Set to adjust the nothing to the isten mode
    /// </summary>
    void SetSoftInputModeAdjustNothing();
    /// <summary>
    /// Set to adjust the pan to the isten mode
    /// </summary>
    void SetSoftInputModeAdjustPan();
}
