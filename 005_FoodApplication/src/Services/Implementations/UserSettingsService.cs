/*
 * Holds the current user's settings in memory and keeps the translate service's language in step
 * with them. LoadSettingsAsync reads the settings for the cached user's id, or creates and saves
 * defaults when none are stored. UnloadSettingsAsync drops them and returns to the device
 * language. The Language getter and SaveAsync go through UserSettingsModel, which throws until a
 * load has been done.
 */
using Food.Application.Caches;
using JalbeRa.Definitions.Enums;
using Food.Resources.Palette;
using JalbeRa.Resources.TranslateService;

namespace Food.Application.Services.Implementations;

public class UserSettingsService : IUserSettingsService
{
    private UserSettingsModel _userSettingsModel;

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IUserSettingsRepository _userSettingsRepository => DependencyService.Get<IUserSettingsRepository>();
    private static IDefaultUserSettingsService _defaultUserSettingsService => DependencyService.Get<IDefaultUserSettingsService>();
    private static IColorPaletteService _colorPaletteService => DependencyService.Get<IColorPaletteService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

    /// <summary>
    /// Throws instead of returning null, so reading or saving settings before LoadSettingsAsync
    /// fails loudly.
    /// </summary>
    private UserSettingsModel UserSettingsModel
    {
        get
        {
            if (_userSettingsModel == null)
            {
                throw new Exception("You need to call IUserSettingsCache.LoadAsync(string userId) before saving settings for the user.");
            }

            return _userSettingsModel;
        }
    }

    public async Task LoadSettingsAsync()
    {
        // Without a user, Guid.Empty is used as the id, so those settings are stored under that
        // key.
        _userSettingsModel = await _userSettingsRepository.GetUserSettingsAsync(_userCache.User?.Id ?? Guid.Empty);

        if (_userSettingsModel == null)
        {
            _userSettingsModel = _defaultUserSettingsService.GetDefaultUserSettings();
            // Defaults get the user id before the first save, so the next load finds them.
            _userSettingsModel.UserId = _userCache.User?.Id ?? Guid.Empty;
            await SaveAsync();
        }

        _translateService.SetLanguage(_userSettingsModel.Language);
    }

    public Task UnloadSettingsAsync()
    {
        _userSettingsModel = null;

        // Without settings the translate service follows the device language again.
        _translateService.SetLanguage(LanguageEnum.System);
        return Task.CompletedTask;
    }

    public LanguageEnum Language => UserSettingsModel.Language;

    /// <summary>
    /// Before any load this starts from default settings, so it does not throw. The new language is
    /// applied to the translate service before it is saved.
    /// </summary>
    public async Task SaveLanguageAsync(LanguageEnum languageEnum)
    {
        (_userSettingsModel ?? (_userSettingsModel = _defaultUserSettingsService.GetDefaultUserSettings())).Language = languageEnum;

        _translateService.SetLanguage(languageEnum);

        await SaveAsync();
    }

    private async Task SaveAsync()
    {
        await _userSettingsRepository.SaveUserSettingsAsync(UserSettingsModel);
    }
}
