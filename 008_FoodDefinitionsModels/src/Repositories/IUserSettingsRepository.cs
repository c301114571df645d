using Food.Definitions.Models.Account;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Definitions.Repositories;

/// <summary>
/// Settings of each user kept on the device.
/// </summary>
public interface IUserSettingsRepository
{
    Task<UserSettingsModel?> GetUserSettingsAsync(Guid userId);
    Task SaveUserSettingsAsync(UserSettingsModel userSettingsModel);
    Task StoreRecentlyScannedProductSkuAsync(string sku);
    /// <summary>
    /// The skus scanned on this device with when each was last scanned, newest first.
    /// </summary>
    Task<List<(string sku, DateTime timestamp)>> GetRecentlyScannedProductSkusAsync();
    Task ClearRecentlyScannedProductSkusAsync();
}
