using Food.Definitions.Models.Account;

namespace Food.Application.Services.Implementations;

/// <summary>
/// Interface IDefaultUserSettingsService
/// </summary>
public interface IDefaultUserSettingsService
{
    /// <summary>
    /// Gets the default user settings.
    /// </summary>
    /// <returns>UserSettingsModel.</returns>
    UserSettingsModel GetDefaultUserSettings();
}
