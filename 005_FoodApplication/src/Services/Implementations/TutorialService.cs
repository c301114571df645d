/*
 * Decides whether the tutorial should run by checking two stored flags, cached in the user cache's
 * IsTutorialActive. When the tutorial is active, both flags are written as done right away, so it
 * is shown only once. SetTutorialDone clears the cached flag.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;

namespace Food.Application.Services.Implementations;

internal class TutorialService : ITutorialService
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();

    public async Task<bool> VerifyIfTutorialIsActive()
    {
        if (!_userCache.IsTutorialActive)
        {
            try
            {
                // Active if either flag is not true, including when it was never stored. For
                // example, introduction true with map unset gives true. A read error gives false.
                _userCache.IsTutorialActive = await _appSettings.GetAsync(BoolAppSettingEnum.SetIntroductionDone) != true
                    || await _appSettings.GetAsync(BoolAppSettingEnum.SetTutorialMapDone) != true;
            }
            catch
            {
                _userCache.IsTutorialActive = false;
            }
        }

        if (_userCache.IsTutorialActive)
        {
            try
            {
                // If saving the flags fails, the tutorial is turned off for now rather than shown
                // without being recorded.
                await _appSettings.SetAsync(BoolAppSettingEnum.SetIntroductionDone, true);
                await _appSettings.SetAsync(BoolAppSettingEnum.SetTutorialMapDone, true);
            }
            catch (Exception)
            {
                _userCache.IsTutorialActive = false;
            }
        }

        return _userCache.IsTutorialActive;
    }

    public void SetTutorialDone()
    {
        _userCache.IsTutorialActive = false;
    }
}
