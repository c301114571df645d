/*
 * Forwards straight to the user cache service and returns its user view model and nullable long
 * unchanged.
 */
using Food.Application.Services.Implementations;
using Food.Application.ViewModels.User;

namespace Food.Application.UseCases.Account.Implementations;

public class ProfileAndPreferencesClosed : IProfileAndPreferencesClosed
{
    static IUserCacheService _userCacheService => DependencyService.Get<IUserCacheService>();

    public async Task<(UserViewModel, long?)> ExecuteAsync() => await _userCacheService.ProfileAndPreferencesClosed();
}
