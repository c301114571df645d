/*
 * Tracks the current user in two copies: a UserViewModel for the session, and a UserModel saved
 * through the user repository that backs the token, store ids, card number, loyalty and names.
 * LoadAsync fills only the persisted model, and CacheUserAsync rebuilds it from a view model. The
 * Save and Update methods change both copies, write the model back and raise property changes for
 * what they touched. Sign-out clears everything; a language change reloads the product finder URL
 * for an authenticated user when IsBranoZoOrSyveLin is set.
 */
using System;
using System.Globalization;
using System.Threading.Tasks;
using Food.Application.Services;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using Food.Definitions.Repositories;
using Food.Services;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using JalbeRa.ViewModels;

namespace Food.Application.Caches.Implementations;

public class UserCache : BaseViewModel, IUserCache, IAppGatewayUserContext
{
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IUserRepository _userRepository => DependencyService.Get<IUserRepository>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IProductFinderService _productFinderService => DependencyService.Get<IProductFinderService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static ISsoService _ssoService => DependencyService.Get<ISsoService>();

    /// <summary>
    /// Session user; several methods dereference it with the null-forgiving operator, so
    /// CacheUserAsync must have run before them.
    /// </summary>
    private UserViewModel? _user;
    /// <summary>
    /// Persisted copy read by the getters below; while it is null they return null, except
    /// AuthenticationType, which returns Refresh.
    /// </summary>
    private UserModel? _persistentUser;
    /// <summary>
    /// Holds the biometric scope token once fetched; ClearAsync resets it.
    /// </summary>
    private string _biometricsScopeToken = string.Empty;

    public UserCache()
    {
        _events.OnUserSignedOut += async () =>
        {
            await ClearAsync();
            return;
        };
        _events.OnLanguageChanged += async (CultureInfo _) =>
        {
            if (_appContext.IsBranoZoOrSyveLin && User?.IsAuthenticated == true)
            {
                await LoadProductFinderAsync();
            }
        };
    }

    public UserViewModel? User
    {
        get => _user;
        private set
        {
            if (value == _user)
            {
                return;
            }

            _user = value;
            RaisePropertyChanged(nameof(User));
        }
    }

    public bool IsTutorialActive { get; set; }

    /// <summary>
    /// Prefers the session user's value; when only LoadAsync has run, User is null and the
    /// persisted card number is returned instead.
    /// </summary>
    public string? PrimaryCardNumber => User?.PrimaryCard?.Number ?? CachedPrimaryCardNumber;
    public LoyaltyProgramEnum? LoyaltyProgram => User?.StoreLoyalty ?? CachedLoyaltyProgram;

    public async Task ClearAsync()
    {
        // The fields are cleared directly, so unlike CacheUserAsync no property change is raised
        // for User or the values derived from it.
        _user = null;
        _persistentUser = null;
        _biometricsScopeToken = null;
        await _userRepository.DeleteAsync();
    }

    public void CheckUserIsConnected()
    {
        // With no cached user the status passed is null, and the IsConnected extension decides the
        // result for that case too.
        if (!(User?.AuthenticationStatus).IsConnected())
        {
            throw new MustLogInException();
        }
    }

    /// <summary>
    /// A token made only of whitespace counts as logged out.
    /// </summary>
    public bool IsUserLoggedIn => !string.IsNullOrWhiteSpace(AccessToken);
    public string? AccessToken => _persistentUser?.AccessToken;
    public long? PreferredStoreId => _persistentUser?.PreferredStoreId;
    public long? ContextStoreId => _persistentUser?.ContextStoreId;
    public string? CachedPrimaryCardNumber => _persistentUser?.PrimaryCardNumber;
    public LoyaltyProgramEnum? CachedLoyaltyProgram => _persistentUser?.LoyaltyProgram;
    public string? Id => _persistentUser?.Id;
    public string? FirstName => _persistentUser?.FirstName;
    public string? LastName => _persistentUser?.LastName;
    public AuthenticationType AuthenticationType => _persistentUser?.AuthenticationType ?? AuthenticationType.Refresh;

    public async Task LoadAsync() => _persistentUser = await _userRepository.GetAsync();

    public async Task LoadMembershipDetailsAsync(MembershipModel? updatedMembership = null)
    {
        if (User is { IsAuthenticated: true })
        {
            // Cards are fetched only when no membership was passed, through the network service's
            // retry helper with a count of 5.
            updatedMembership ??= await _network.RetryIfNeededAsync(async () => await _api.GetCardsAsync(), 5);
            await User.UpdateAsync(updatedMembership);

            // Assumes the persisted model exists whenever an authenticated User does; copying the
            // number keeps CachedPrimaryCardNumber in step with the live card.
            _persistentUser!.PrimaryCardNumber = User.PrimaryCard?.Number;
            await _userRepository.SaveAsync(_persistentUser);

            RaisePropertyChanged<IUserCache>(x => x.PrimaryCardNumber);
        }
    }

    public async Task CacheUserAsync(UserViewModel? user,
        AuthenticationType authenticationType = AuthenticationType.Refresh)
    {
        User = user;
        // A new model is built each time, so no old values carry over; a null user yields a model
        // holding only authenticationType, which is still saved.
        _persistentUser = new UserModel
        {
            AccessToken = user?.AccessToken,
            PreferredStoreId = user?.PreferredStore?.Id,
            ContextStoreId = user?.StoreId,
            PrimaryCardNumber = user?.PrimaryCard?.Number,
            LoyaltyProgram = user?.StoreLoyalty,
            Id = user?.Id.ToString(),
            FirstName = user?.FirstName,
            LastName = user?.LastName,
            AuthenticationType = authenticationType
        };
        await _userRepository.SaveAsync(_persistentUser);

        // Notifications follow the save; AccessToken and the store ids are not announced here.
        RaisePropertyChanged<IUserCache>(x => x.PrimaryCardNumber);
        RaisePropertyChanged<IUserCache>(x => x.LoyaltyProgram);
        RaisePropertyChanged<IUserCache>(x => x.Id);
        RaisePropertyChanged<IUserCache>(x => x.FirstName);
        RaisePropertyChanged<IUserCache>(x => x.LastName);
        RaisePropertyChanged<IUserCache>(x => x.AuthenticationType);
    }

    public async Task SaveAccessTokenAsync(string? accessToken)
    {
        // Only User is checked, and _persistentUser is assumed to exist alongside it.
        if (User == null)
        {
            throw new NullReferenceException("Unknown user when trying to SaveAccessTokenAsync");
        }

        User.AccessToken = accessToken;
        _persistentUser!.AccessToken = accessToken;
        await _userRepository.SaveAsync(_persistentUser);

        RaisePropertyChanged<IUserCache>(x => x.AccessToken);
    }

    public async Task SavePreferredStoreAndStoreLoyalty(MinimalStoreModel? contextStoreModel,
        MinimalStoreModel? preferedStoreModel, LoyaltyProgramEnum storeLoyalty)
    {
        // Throws NullReferenceException through these dereferences if no user or persisted model
        // is cached.
        User!.PreferredStore = preferedStoreModel;
        User.ContextStore = contextStoreModel;
        User.StoreLoyalty = storeLoyalty;
        _persistentUser!.PreferredStoreId = preferedStoreModel?.Id;
        _persistentUser.ContextStoreId = contextStoreModel?.Id;
        _persistentUser.LoyaltyProgram = storeLoyalty;
        await _userRepository.SaveAsync(_persistentUser);

        // Only LoyaltyProgram is announced; store changes raise no notification here.
        RaisePropertyChanged<IUserCache>(x => x.LoyaltyProgram);
    }

    public async Task LoadProductFinderAsync()
    {
        if (User == null)
        {
            throw new NullReferenceException("Unknown user when trying to LoadProductFinderAsync");
        }

        string url = await _productFinderService.GetProductFinderWebviewUrl();
        // The URL is kept on the view model only, not in the persisted model.
        User.ProductFinderWebviewUrl = url;
    }

    public async Task UpdateAuthenticationTypeAsync(AuthenticationType authenticationType)
    {
        if (_persistentUser is null)
        {
            throw new NullReferenceException("Unknown user when trying to UpdateAuthenticationTypeAsync");
        }

        _persistentUser.AuthenticationType = authenticationType;
        await _userRepository.SaveAsync(_persistentUser);

        RaisePropertyChanged<IUserCache>(x => x.AuthenticationType);
    }

    public async Task<string> GetBiometricScopeToken()
    {
        // The first non-blank token is reused on later calls until ClearAsync resets it.
        if (!string.IsNullOrWhiteSpace(_biometricsScopeToken))
        {
            return _biometricsScopeToken;
        }

        var token = await _ssoService.GetBiometricTokenSilentAsync();
        // A null result returns an empty string and caches nothing, so the next call asks the SSO
        // service again.
        if (token != null)
        {
            _biometricsScopeToken = token.AccessToken;
            return token.AccessToken;
        }

        return string.Empty;
    }

    /// <summary>
    /// Built from the session user on each read, with Anonymous, false and LoyaltyProgramEnum.None
    /// substituted when no user is cached.
    /// </summary>
    public (AccountUserDetailsModel User, MinimalStoreModel? PreferedStore, bool UseElectronicReceipt, bool IsAuthenticated, LoyaltyProgramEnum StoreLoyalty) FakeAccountUserDetails
        => (new AccountUserDetailsModel(User?.FirstName, User?.LastName, User?.Email, User?.AuthenticationStatus ?? AuthenticationStatus.Anonymous),
            User?.PreferredStore, User?.UseElectronicReceipt ?? false, User?.IsAuthenticated ?? false, User?.StoreLoyalty ?? LoyaltyProgramEnum.None);
}
