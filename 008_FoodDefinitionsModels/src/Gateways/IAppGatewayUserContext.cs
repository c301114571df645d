using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using System.Threading.Tasks;

namespace Food.Definitions.Gateways;

/// <summary>
/// What the API gateways read of the current user to build their requests.
/// </summary>
public interface IAppGatewayUserContext
{
    string? AccessToken { get; }
    string? CachedPrimaryCardNumber { get; }
    LoyaltyProgramEnum? CachedLoyaltyProgram { get; }

    /// <summary>
    /// Access token for the biometric API; empty when none can be had.
    /// </summary>
    Task<string> GetBiometricScopeToken();

    /// <summary>
    /// The current user as the fake gateway answers it.
    /// </summary>
    (AccountUserDetailsModel User, MinimalStoreModel? PreferedStore, bool UseElectronicReceipt, bool IsAuthenticated, LoyaltyProgramEnum StoreLoyalty) FakeAccountUserDetails { get; }
}
