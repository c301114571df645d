using Food.Definitions.Enums;
using System.Threading.Tasks;

namespace Food.Definitions.Repositories;

/// <summary>
/// Yes/no settings of the app kept on the device.
/// </summary>
public interface IAppSettingsRepository
{
    /// <summary>
    /// Null when the setting was never stored.
    /// </summary>
    Task<bool?> GetAsync(BoolAppSettingEnum key);
    Task SetAsync(BoolAppSettingEnum key, bool value = true);
}
