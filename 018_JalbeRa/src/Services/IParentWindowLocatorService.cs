namespace JalbeRa.Services
{
    /// <summary>
    /// Represents service to find current parent window of the app.
    /// </summary>
    public interface IParentWindowLocatorService
    {
        /// <summary>
        /// Get current parent window.
        /// </summary>
        /// <returns>Current parent window. Otherwise <see langword="null"/>.</returns>
        object GetCurrentParentWindow();
    }
}
