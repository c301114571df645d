/*
 * Declares a use case returning a UserViewModel paired with nullable LastLoyaltyCardScanTicks.
 */
using Food.Application.ViewModels.User;

namespace Food.Application.UseCases.Account;

public interface IProfileAndPreferencesClosed
{
    Task<(UserViewModel User, long? LastLoyaltyCardScanTicks)> ExecuteAsync();
}
