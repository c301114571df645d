using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;

namespace Food.Application.Caches;

/// <summary>
/// Interface for the user Local Cache
/// </summary>
public interface IUserCache
{
    Task ClearAsync();

    /// <summary>
    /// Will load from local cache all user data
    /// </summary>
    Task LoadAsync();

    /// <summary>
    /// Load the user membership, should be done after updating card informations.
    /// </summary>
    Task LoadMembershipDetailsAsync(MembershipModel updatedMembership = null);
    
    /// <summary>
    /// Gets the user.
    /// </summary>
    /// <value>The user.</value>
    UserViewModel User { get; }

    /// <summary>
    /// The authentication type is stored with the user; it is Normal unless a caller asks for
    /// another.
    /// </summary>
    Task CacheUserAsync(UserViewModel user, AuthenticationType authenticationType = AuthenticationType.Normal);

    Task SaveAccessTokenAsync(string accessToken);

    Task UpdateAuthenticationTypeAsync( AuthenticationType authenticationType);

    /// <summary>
    /// Returns the token used for biometric login, which is separate from AccessToken.
    /// </summary>
    Task<string> GetBiometricScopeToken();

    /// <summary>
    /// The context store and the preferred store may differ, so both are saved, with the loyalty
    /// program for the store.
    /// </summary>
    Task SavePreferredStoreAndStoreLoyalty(
        MinimalStoreModel contextStore, 
        MinimalStoreModel preferedStore, 
        LoyaltyProgramEnum storeLoyalty);

    Task LoadProductFinderAsync();

    /// <summary>
    /// Gets a value indicating whether this instance is user logged in.
    /// </summary>
    /// <value><c>true</c> if this instance is user logged in; otherwise, <c>false</c>.</value>
    bool IsUserLoggedIn { get; }
    bool IsTutorialActive { get; set; }
    string AccessToken { get; }
    long? PreferredStoreId { get; }
    /// <summary>
    /// Null until a store has been chosen.
    /// </summary>
    long? ContextStoreId { get; }

    string PrimaryCardNumber { get; }
    LoyaltyProgramEnum? LoyaltyProgram { get; }
    /// <summary>
    /// The Cached values come from local storage and can differ from the current user's values
    /// until it is loaded.
    /// </summary>
    LoyaltyProgramEnum? CachedLoyaltyProgram { get; }
    string Id { get; }
    string FirstName { get; }
    string LastName { get; }
    string CachedPrimaryCardNumber { get; }

    AuthenticationType AuthenticationType { get; }
    /// <summary>
    /// Checks that the user is logged in; the check is synchronous.
    /// </summary>
    void CheckUserIsConnected();
}
