/*
 * Returns the account's user details together with the user's recommended store by passing
 * straight through to the user-cache service, which is resolved from DependencyService on every
 * call.
 */
using Food.Application.Services.Implementations;
using Food.Application.ViewModels.User;
using Food.Definitions.Models.Stores;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Account.Implementations;


/// <summary>
/// Defines the <see cref="UpdateAccountUserDetails" />
/// </summary>
public class UpdateAccountUserDetails : IUpdateAccountUserDetails
{
    private static IUserCacheService _userCacheService => DependencyService.Get<IUserCacheService>();

    /// <inheritdoc/>
    public async Task<(UserViewModel userViewModel, MinimalStoreModel userRecommendedStore)> ExecuteAsync()
    {
        return await _userCacheService.GetAccountUserDetailsAsync();
    }
}
