/*
 * Supplies the settings a new user starts with, built fresh on each call, with French as the
 * language and every other property at its model default.
 */
using Food.Application.Services.Implementations;
using Food.Definitions.Models.Account;
using JalbeRa.Definitions.Enums;

namespace Food.Application.Services;

/// <summary>
/// Defines the <see cref="DefaultUserSettingsService" />
/// </summary>
public class DefaultUserSettingsService : IDefaultUserSettingsService
{
    /// <inheritdoc/>
    public UserSettingsModel GetDefaultUserSettings()
    {
        // A new instance per call, so a caller can change it without affecting later defaults.
        return new()
        {
            Language = LanguageEnum.French
        };
    }
}
