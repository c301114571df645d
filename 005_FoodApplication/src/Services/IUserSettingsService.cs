using Food.Definitions.Models.Stores;
using JalbeRa.Definitions.Enums;

namespace Food.Application.Services;

/// <summary>
/// Interface IUserSettingsService
/// </summary>
public interface IUserSettingsService
{
    /// <summary>
    /// Loads settings async.
    /// </summary>
    Task LoadSettingsAsync();

    /// <summary>
    /// Clears the loaded settings, for example on logout.
    /// </summary>
    Task UnloadSettingsAsync();

    /// <summary>
    /// Gets the language.
    /// </summary>
    /// <value>The language.</value>
    LanguageEnum Language { get; }

    /// <summary>
    /// Saves the language and makes it the current Language.
    /// </summary>
    Task SaveLanguageAsync(LanguageEnum language);
}
