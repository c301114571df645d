namespace JalbeRa.Services
{
    /// <summary>
    /// Grants access the the app settings on the device
    /// </summary>
    public interface IAccessAppSettingsService
    {
        /// <summary>
        /// Access the Android app settings
        /// </summary>
        void OpenSettings();
        /// <summary>
        /// Access app notifications
        /// </summary>
        void OpenNotifications();
    }
}
