/*
 * Returns the account's user view model together with its preferred store as one awaited tuple.
 */
using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.Stores;

namespace Food.Application.Services.Implementations;

public interface IUserCacheService
{
    Task<(UserViewModel details, MinimalStoreModel preferredStore)> GetAccountUserDetailsAsync();
}
