using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using Food.Definitions.ViewModels;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.User;

/// <summary>
/// The signed-in or anonymous shopper held by the user cache: identity, session token, stores,
/// loyalty program and the membership (cards, points, receipts, AirMiles balance) loaded after
/// sign-in. Views bind to it, so every value that changes after creation raises a change.
/// </summary>
public class UserViewModel : BaseViewModel
{
    private AuthenticationStatus _authenticationStatus;
    private string? _accessToken;
    private string? _firstName;
    private string? _lastName;
    private string? _email;
    private MinimalStoreModel? _preferredStore;
    private MinimalStoreModel? _contextStore;
    private LoyaltyProgramEnum _storeLoyalty;
    private bool _wasMember;
    private IReadOnlyList<CardModel> _cards = new List<CardModel>(0);
    private uint _dortevikPoints;
    private CanadianDollarsViewModel _dortevikPointsTotalWorth = 0m;
    private bool _useElectronicReceipt;
    private uint _airMilesAvailableDollarAmount;
    private bool _hasAirMilesBalance;
    private string? _productFinderWebviewUrl;

    public UserViewModel()
    {
    }

    /// <summary>
    /// The account details as the server gives them, with the loyalty program of the user's store.
    /// </summary>
    public UserViewModel(AccountUserDetailsModel details, LoyaltyProgramEnum storeLoyalty)
    {
        _authenticationStatus = details.AuthenticationStatus;
        _firstName = details.FirstName;
        _lastName = details.LastName;
        _email = details.Email;
        _storeLoyalty = storeLoyalty;
    }

    /// <summary>
    /// A user just signed in: the stores are the ones chosen before signing in, when known.
    /// </summary>
    public static UserViewModel Authenticated(AuthenticationStatus authenticationStatus, Guid id, string accessToken,
        string firstName, string lastName, string email, MinimalStoreModel? preferredStore = null,
        MinimalStoreModel? contextStore = null)
        => new()
        {
            Id = id,
            _authenticationStatus = authenticationStatus,
            _accessToken = accessToken,
            _firstName = firstName,
            _lastName = lastName,
            _email = email,
            _preferredStore = preferredStore,
            _contextStore = contextStore,
        };

    /// <summary>
    /// A shopper without an account: the chosen store is both the preferred and the context store.
    /// </summary>
    public static UserViewModel Anonymous(AuthenticationStatus authenticationStatus, StoreModel store,
        LoyaltyProgramEnum storeLoyalty)
        => new()
        {
            _authenticationStatus = authenticationStatus,
            _preferredStore = new MinimalStoreModel(store),
            _contextStore = new MinimalStoreModel(store),
            _storeLoyalty = storeLoyalty,
        };

    /// <summary>
    /// The same user once the card is gone (unlinked or deactivated): no cards, no points, and
    /// WasMember tells whether the user was a member until now.
    /// </summary>
    public static UserViewModel NotMember(UserViewModel user)
        => new()
        {
            Id = user.Id,
            _authenticationStatus = AuthenticationStatus.NotMember,
            _accessToken = user.AccessToken,
            _firstName = user.FirstName,
            _lastName = user.LastName,
            _email = user.Email,
            _preferredStore = user.PreferredStore,
            _contextStore = user.ContextStore,
            _storeLoyalty = user.StoreLoyalty,
            _wasMember = user.IsMember || user.WasMember,
            _productFinderWebviewUrl = user.ProductFinderWebviewUrl,
        };

    public Guid? Id { get; private init; }

    public AuthenticationStatus AuthenticationStatus
    {
        get => _authenticationStatus;
        set => Set(ref _authenticationStatus, value, nameof(AuthenticationStatus), nameof(IsAuthenticated), nameof(IsMember));
    }

    public bool IsAuthenticated => AuthenticationStatus.IsConnected();

    public bool IsMember => AuthenticationStatus.IsMember();

    public bool WasMember
    {
        get => _wasMember;
        set => Set(ref _wasMember, value, nameof(WasMember));
    }

    public string? AccessToken
    {
        get => _accessToken;
        set => Set(ref _accessToken, value, nameof(AccessToken));
    }

    public string? FirstName
    {
        get => _firstName;
        set => Set(ref _firstName, value, nameof(FirstName));
    }

    public string? LastName
    {
        get => _lastName;
        set => Set(ref _lastName, value, nameof(LastName));
    }

    public string? Email
    {
        get => _email;
        set => Set(ref _email, value, nameof(Email));
    }

    public MinimalStoreModel? PreferredStore
    {
        get => _preferredStore;
        set => Set(ref _preferredStore, value, nameof(PreferredStore), nameof(StoreId));
    }

    public MinimalStoreModel? ContextStore
    {
        get => _contextStore;
        set => Set(ref _contextStore, value, nameof(ContextStore), nameof(StoreId));
    }

    /// <summary>
    /// The store the session works with: the context store, or else the preferred store.
    /// </summary>
    public long? StoreId => ContextStore?.Id ?? PreferredStore?.Id;

    public LoyaltyProgramEnum StoreLoyalty
    {
        get => _storeLoyalty;
        set => Set(ref _storeLoyalty, value, nameof(StoreLoyalty));
    }

    public IReadOnlyList<CardModel> Cards
    {
        get => _cards;
        private set => Set(ref _cards, value, nameof(Cards), nameof(PrimaryCard));
    }

    /// <summary>
    /// The first card of the membership; null when the user has none.
    /// </summary>
    public CardModel? PrimaryCard => Cards.FirstOrDefault();

    public uint DortevikPoints
    {
        get => _dortevikPoints;
        private set => Set(ref _dortevikPoints, value, nameof(DortevikPoints), nameof(FormattedDortevikPoints));
    }

    public string FormattedDortevikPoints => DortevikPoints.ToString("N0", _translateService);

    public CanadianDollarsViewModel DortevikPointsTotalWorth
    {
        get => _dortevikPointsTotalWorth;
        private set => Set(ref _dortevikPointsTotalWorth, value, nameof(DortevikPointsTotalWorth));
    }

    public bool UseElectronicReceipt
    {
        get => _useElectronicReceipt;
        set => Set(ref _useElectronicReceipt, value, nameof(UseElectronicReceipt));
    }

    public uint AirMiles_AvailableDollarAmount
    {
        get => _airMilesAvailableDollarAmount;
        private set => Set(ref _airMilesAvailableDollarAmount, value, nameof(AirMiles_AvailableDollarAmount));
    }

    public string? ProductFinderWebviewUrl
    {
        get => _productFinderWebviewUrl;
        set => Set(ref _productFinderWebviewUrl, value, nameof(ProductFinderWebviewUrl));
    }

    /// <summary>
    /// Takes the membership the server gave (cards, points, receipts); a null membership leaves the
    /// user without cards or points.
    /// </summary>
    public Task UpdateAsync(MembershipModel? membership)
    {
        Cards = membership?.Cards ?? new List<CardModel>(0);
        DortevikPoints = membership?.DortevikPoints ?? 0;
        DortevikPointsTotalWorth = membership?.DortevikPointsTotalWorth ?? 0m;
        UseElectronicReceipt = membership?.ElectronicReceiptsEnabled ?? false;
        return Task.CompletedTask;
    }

    /// <summary>
    /// False until the balance is known: a null balance (AirMiles sign-in needed) leaves it unknown.
    /// </summary>
    public bool HasAirMilesBalance
    {
        get => _hasAirMilesBalance;
        private set => Set(ref _hasAirMilesBalance, value, nameof(HasAirMilesBalance));
    }

    public void UpdateAirMilesBalance(AirMilesBalanceModel? balance)
    {
        HasAirMilesBalance = balance != null;
        AirMiles_AvailableDollarAmount = balance?.AvailableDollarAmount ?? 0;
    }

    private void Set<T>(ref T field, T value, params string[] propertyNames)
    {
        if (EqualityComparer<T>.Default.Equals(field, value))
        {
            return;
        }

        field = value;
        foreach (var propertyName in propertyNames)
        {
            RaisePropertyChanged(propertyName);
        }
    }
}
