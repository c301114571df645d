/*
 * Supplies the offers page header with flags for the user's status and the header variant, along
 * with points, reward text, a greeting and a coupon badge. It derives layout values such as
 * colors, margins, the background image and visibility flags from these. Each stored property
 * raises its own change only when its value differs, then raises the derived properties that read
 * it, so dependent bindings refresh. FormatGreeting and GetPointsFontSize return values without
 * storing them, so Greeting and PointsFontSize change only through their setters. The cart product
 * count is read from a cart cache resolved through DependencyService.
 */
using Food.Application.Caches;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.Header;

public class OffersViewHeaderViewModel : BaseViewModel
{
    /// <summary>
    /// This is an expression-bodied property, so DependencyService is asked for the cache on every
    /// access rather than once.
    /// </summary>
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private string _couponsAisleBadgeText;
    /// <summary>
    /// These strings start empty rather than null, so HasGreeting and HasRewardAisle are false
    /// until values are set; only the badge text starts null.
    /// </summary>
    private string _formattedCashReward = string.Empty;
    private string _formattedPoints = string.Empty;
    private string _greeting = string.Empty;
    private bool _enableEcomm;
    private bool _hasProductFinderWebviewUrl;
    private bool _isValrolia;
    private bool _isSyveLin;
    private bool _isBranoZo;
    private bool _isAnonymous;
    private bool _isNotMember;
    private bool _wasMember;
    private bool _isMember;
    private uint _points;
    private double _pointsFontSize;
    private bool _userIsConnected;

    /// <summary>
    /// The constructor is empty, so every flag starts false and Points starts at 0, and each
    /// derived value begins on its false branch; for example, BackgroundImageHeighRequest is 192.
    /// </summary>
    public OffersViewHeaderViewModel()
    {
    }

    public Color AisleFrameBorderColor => !IsSyveLin ? StaticResource.StrokeColor : Colors.Transparent;

    public Thickness AislesMargin => !IsBranoZo ? new Thickness(0, 0, 0, 0) : new Thickness(0, 16, 0, 0);

    public double BackgroundImageHeighRequest => IsValrolia ? 232 : 192;

    public string BackgroundImageSource => !IsValrolia ? StaticResource.ImageBackground_Header_Peppers : StaticResource.Shape_Ellipse_Half_Red;

    public Color CardAisleFrameBackgroundColor => !IsMember ? StaticResource.DisabledDarkColor : StaticResource.PrimaryRedColor;

    /// <summary>
    /// Only the exact string "0" hides the badge; null, which is the starting value, or any other
    /// text counts as having a badge.
    /// </summary>
    public bool HasBadge => CouponsAisleBadgeText != "0";

    public bool HasGreeting => !string.IsNullOrEmpty(Greeting);

    /// <summary>
    /// Anonymous users always get the logo, while a non-member who never was one gets it only under
    /// SyveLin or BranoZo.
    /// </summary>
    public bool HasLogo =>
        IsAnonymous ||
        IsNotMember && IsSyveLin && !WasMember ||
        IsNotMember && IsBranoZo && !WasMember;

    /// <summary>
    /// The product finder aisle needs the webview URL flag together with either SyveLin or BranoZo;
    /// with neither variant set, the URL flag alone shows nothing.
    /// </summary>
    public bool HasProductFinderAisle => IsBranoZo && HasProductFinderWebviewUrl || IsSyveLin && HasProductFinderWebviewUrl;

    /// <summary>
    /// This is true for current or former members, so someone with WasMember set still sees points
    /// and rewards.
    /// </summary>
    public bool HasPointsAndRewards => IsMember || WasMember;

    /// <summary>
    /// This needs non-blank formatted points and a Points count of at least 4, and both of those
    /// setters raise this property.
    /// </summary>
    public bool HasRewardAisle => !string.IsNullOrWhiteSpace(FormattedPoints) && Points >= 4;

    /// <summary>
    /// Nothing in this class raises a change for this count, so a binding sees a new total only
    /// when it reads the property again.
    /// </summary>
    public string TotalProductCount => _cartCache.TotalProductCount.ToString();

    #region Bindable properties

    public string CouponsAisleBadgeText
    {
        get => _couponsAisleBadgeText;
        set
        {
            if (_couponsAisleBadgeText != value)
            {
                _couponsAisleBadgeText = value;
                RaisePropertyChanged(nameof(CouponsAisleBadgeText));
                RaisePropertyChanged(nameof(HasBadge));
            }
        }
    }

    public bool EnableEcomm
    {
        get => _enableEcomm;
        set
        {
            if (_enableEcomm != value)
            {
                _enableEcomm = value;
                RaisePropertyChanged(nameof(EnableEcomm));
            }
        }
    }

    public string FormattedCashReward
    {
        get => _formattedCashReward;
        set
        {
            if (_formattedCashReward != value)
            {
                _formattedCashReward = value;
                RaisePropertyChanged(nameof(FormattedCashReward));
            }
        }
    }

    public string FormattedPoints
    {
        get => _formattedPoints;
        set
        {
            if (_formattedPoints != value)
            {
                _formattedPoints = value;
                RaisePropertyChanged(nameof(FormattedPoints));
                RaisePropertyChanged(nameof(HasRewardAisle));
            }
        }
    }

    /// <summary>
    /// FormatGreeting is a source for this text: it uses the generic template whenever WasMember is
    /// true, even if IsMember is also true, and otherwise the first-name template.
    /// </summary>
    public string Greeting
    {
        get => _greeting;
        set
        {
            if (_greeting != value)
            {
                _greeting = value;
                RaisePropertyChanged(nameof(Greeting));
                RaisePropertyChanged(nameof(HasGreeting));
            }
        }
    }

    public bool HasProductFinderWebviewUrl
    {
        get => _hasProductFinderWebviewUrl;
        set
        {
            if (_hasProductFinderWebviewUrl != value)
            {
                _hasProductFinderWebviewUrl = value;
                RaisePropertyChanged(nameof(HasProductFinderWebviewUrl));
                RaisePropertyChanged(nameof(HasProductFinderAisle));
            }
        }
    }

    public bool IsValrolia
    {
        get => _isValrolia;
        set
        {
            if (_isValrolia != value)
            {
                _isValrolia = value;
                RaisePropertyChanged(nameof(IsValrolia));
                // Greeting is raised here and in the membership setters, but these raises only ask
                // bindings to re-read the stored text; a new greeting needs its setter.
                RaisePropertyChanged(nameof(BackgroundImageHeighRequest));
                RaisePropertyChanged(nameof(BackgroundImageSource));
                RaisePropertyChanged(nameof(Greeting));
                RaisePropertyChanged(nameof(AisleFrameBorderColor));
            }
        }
    }

    /// <summary>
    /// HasLogo and HasProductFinderAisle both read this flag, so their bindings refresh when it
    /// changes.
    /// </summary>
    public bool IsSyveLin
    {
        get => _isSyveLin;
        set
        {
            if (_isSyveLin != value)
            {
                _isSyveLin = value;
                RaisePropertyChanged(nameof(IsSyveLin));
                RaisePropertyChanged(nameof(HasLogo));
                RaisePropertyChanged(nameof(HasProductFinderAisle));
            }
        }
    }

    public bool IsBranoZo
    {
        get => _isBranoZo;
        set
        {
            if (_isBranoZo != value)
            {
                _isBranoZo = value;
                RaisePropertyChanged(nameof(IsBranoZo));
                RaisePropertyChanged(nameof(HasLogo));
                RaisePropertyChanged(nameof(HasProductFinderAisle));
                RaisePropertyChanged(nameof(AislesMargin));
            }
        }
    }

    public bool IsAnonymous
    {
        get => _isAnonymous;
        set
        {
            if (_isAnonymous != value)
            {
                _isAnonymous = value;
                RaisePropertyChanged(nameof(IsAnonymous));
                RaisePropertyChanged(nameof(HasLogo));
                RaisePropertyChanged(nameof(Greeting));
            }
        }
    }

    public bool IsNotMember
    {
        get => _isNotMember;
        set
        {
            if (_isNotMember != value)
            {
                _isNotMember = value;
                RaisePropertyChanged(nameof(IsNotMember));
                RaisePropertyChanged(nameof(Greeting));
            }
        }
    }

    public bool WasMember
    {
        get => _wasMember;
        set
        {
            if (_wasMember != value)
            {
                _wasMember = value;
                RaisePropertyChanged(nameof(WasMember));
                RaisePropertyChanged(nameof(Greeting));
                RaisePropertyChanged(nameof(HasPointsAndRewards));
            }
        }
    }

    /// <summary>
    /// This also raises the card aisle background, which turns from the disabled color to the
    /// primary red when the flag is set to true.
    /// </summary>
    public bool IsMember
    {
        get => _isMember;
        set
        {
            if (_isMember != value)
            {
                _isMember = value;
                RaisePropertyChanged(nameof(IsMember));
                RaisePropertyChanged(nameof(Greeting));
                RaisePropertyChanged(nameof(HasPointsAndRewards));
                RaisePropertyChanged(nameof(CardAisleFrameBackgroundColor));
            }
        }
    }

    public uint Points
    {
        get => _points;
        set
        {
            if (_points != value)
            {
                _points = value;
                RaisePropertyChanged(nameof(Points));
                RaisePropertyChanged(nameof(HasRewardAisle));
            }
        }
    }

    /// <summary>
    /// This value is stored separately from GetPointsFontSize, which only returns a size.
    /// </summary>
    public double PointsFontSize
    {
        get => _pointsFontSize;
        set
        {
            if (_pointsFontSize != value)
            {
                _pointsFontSize = value;
                RaisePropertyChanged(nameof(PointsFontSize));
            }
        }
    }

    public bool UserIsConnected
    {
        get => _userIsConnected;
        set
        {
            if (_userIsConnected != value)
            {
                _userIsConnected = value;
                RaisePropertyChanged(nameof(UserIsConnected));
            }
        }
    }

    #endregion

    #region Methods

    /// <summary>
    /// Arms are tried in order: an anonymous Valrolia user gets the plain greeting before membership
    /// is checked, and any other combination gives an empty string, which makes HasGreeting false.
    /// </summary>
    public string FormatGreeting(string userFirstName) =>
        (IsAnonymous, IsValrolia, IsNotMember, WasMember, IsMember) switch
        {
            { IsAnonymous: true, IsValrolia: true } => OffersTextResource.Greeting,
            { IsNotMember: true } or { WasMember: true } or { IsMember: true } =>
                (WasMember ? OffersTextResource.Greeting_Generic_FirstName : OffersTextResource.Greeting_FirstName)
                .Replace("{firstName}", userFirstName),
            _ => string.Empty
        };

    /// <summary>
    /// The thresholds are inclusive upper bounds: 999 gives 24, 1000 and 9999 give 20, and 10000
    /// gives 16; zero and negative rewards also give 24.
    /// </summary>
    public double GetPointsFontSize(decimal cashReward) => cashReward switch
    {
        <= 999 => 24,
        <= 9999 => 20,
        _ => 16
    };

    #endregion
}
