namespace JalbeRa.Services
{
    /// <summary>
    /// Represents service to control Display brightness in the app.
    /// </summary>
    public interface IBrightnessService
    {
        /// <summary>
        /// SetMaxBrightness and RestoreBrightness are meant to be called as a pair.
        /// </summary>
        void SetMaxBrightness();

        void RestoreBrightness();
    }
}
