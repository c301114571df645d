/*
 * Describes the user state in two parts: the signed-in user view model, and persisted values such
 * as the token, store ids, card number, loyalty program, names and authentication type. Async
 * calls load, cache, update and clear that state. In UserCache, PrimaryCardNumber and
 * LoyaltyProgram come from the user view model and fall back to the Cached values when it lacks
 * them.
 */
using System.Threading.Tasks;
using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using JalbeRa.ViewModels;

namespace Food.Application.Caches;

public interface IUserCache
{
    UserViewModel? User { get; }

    bool IsTutorialActive { get; set; }

    public string? PrimaryCardNumber { get; }
    LoyaltyProgramEnum? LoyaltyProgram { get; }

    Task ClearAsync();

    /// <summary>
    /// Signals a missing connection by throwing, not by returning a flag; UserCache throws
    /// MustLogInException.
    /// </summary>
    void CheckUserIsConnected();

    bool IsUserLoggedIn { get; }
    string? AccessToken { get; }
    long? PreferredStoreId { get; }
    long? ContextStoreId { get; }
    string? CachedPrimaryCardNumber { get; }
    LoyaltyProgramEnum? CachedLoyaltyProgram { get; }
    string? Id { get; }
    string? FirstName { get; }
    string? LastName { get; }
    AuthenticationType AuthenticationType { get; }

    Task LoadAsync();

    Task LoadMembershipDetailsAsync(MembershipModel? updatedMembership = null);

    Task CacheUserAsync(UserViewModel? user, AuthenticationType authenticationType = AuthenticationType.Refresh);

    Task SaveAccessTokenAsync(string accessToken);

    Task SavePreferredStoreAndStoreLoyalty(MinimalStoreModel? contextStoreModel,
        MinimalStoreModel? preferedStoreModel, LoyaltyProgramEnum storeLoyalty);

    Task LoadProductFinderAsync();

    Task UpdateAuthenticationTypeAsync(AuthenticationType authenticationType);

    Task<string> GetBiometricScopeToken();

    (AccountUserDetailsModel User, MinimalStoreModel? PreferedStore, bool UseElectronicReceipt, bool IsAuthenticated, LoyaltyProgramEnum StoreLoyalty) FakeAccountUserDetails { get; }
}
