/*
 * Shows the signed-in user's Dortevik points, their cash worth and a font size that fits the
 * points' digit count, read from the user cache resolved through DependencyService. The
 * constructor binds each bindable property to a path on that cache, so the values follow the user
 * object as it changes. XAML then binds to these properties and not to the cache directly.
 */
using JalbeRa.Helpers;
using Microsoft.Maui.Controls.Internals;
using Food.Application.Caches;
using Food.Resources;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Resources.TranslateService;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class HeaderPointsAndRewards_Dortevik : CustomContentView
{
    /// <summary>
    /// Expression-bodied, so DependencyService is queried again on each access rather than once.
    /// </summary>
    protected static IUserCache _userCache => DependencyService.Get<IUserCache>();

    protected static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

    #region Properties
    public static readonly BindableProperty FormattedPointsProperty =
        BindableProperty.Create(nameof(FormattedPoints), typeof(string), typeof(HeaderPointsAndRewards_Dortevik), default, BindingMode.OneWay);

    public static readonly BindableProperty PointsProperty =
        BindableProperty.Create(nameof(Points), typeof(uint), typeof(HeaderPointsAndRewards_Dortevik), default, BindingMode.OneWay);

    public static readonly BindableProperty FormattedCashRewardProperty =
        BindableProperty.Create(nameof(FormattedCashReward), typeof(string), typeof(HeaderPointsAndRewards_Dortevik), default, BindingMode.OneWay);
    #endregion

    /// <summary>
    /// Instance wrapper over the static cache so the constructor's binding paths, which start at
    /// this view, can reach the user.
    /// </summary>
    public IUserCache UserCache => _userCache;

    #region Properties
    public string FormattedPoints
    {
        get => (string)GetValue(FormattedPointsProperty);
        set => SetValue(FormattedPointsProperty, value);
    }

    public uint Points
    {
        get => (uint)GetValue(PointsProperty);
        set => SetValue(PointsProperty, value);
    }

    public string FormattedCashReward
    {
        get => (string)GetValue(FormattedCashRewardProperty);
        set => SetValue(FormattedCashRewardProperty, value);
    }

    public static readonly BindableProperty PointsFontSizeProperty =
        BindableProperty.Create(nameof(PointsFontSize), typeof(double), typeof(HeaderPointsAndRewards_Dortevik), default, BindingMode.OneWay);

    public double PointsFontSize
    {
        get => (double)GetValue(PointsFontSizeProperty);
        set => SetValue(PointsFontSizeProperty, value);
    }
    #endregion

    public HeaderPointsAndRewards_Dortevik()
    {
        // "N0" gives grouped digits with no decimals, formatted with the translate service as the
        // format provider; 12345 becomes "12,345" where the culture groups with commas.
        BindingHelper.SetBinding<HeaderPointsAndRewards_Dortevik, uint, string>(
           this, FormattedPointsProperty, x => x.UserCache.User.DortevikPoints, points => points.ToString("N0", _translateService), BindingMode.OneWay);

        // Same source as FormattedPoints, kept as the raw unsigned number rather than text.
        BindingHelper.SetBinding<HeaderPointsAndRewards_Dortevik, uint>(
           this, PointsProperty, x => x.UserCache.User.DortevikPoints, BindingMode.OneWay);

        BindingHelper.SetBinding<HeaderPointsAndRewards_Dortevik, string>(
           this, FormattedCashRewardProperty, x => x.UserCache.User.DortevikPointsTotalWorth.FormattedValue, BindingMode.OneWay);

        // The source path is the total worth, not the points, so the size is recomputed only when
        // the worth changes; the converter ignores its input and reads DortevikPoints. Both the points
        // and the reward labels bind to PointsFontSize, so they shrink together.
        BindingHelper.SetBinding<HeaderPointsAndRewards_Dortevik, decimal, double>(
           this, PointsFontSizeProperty, x => x.UserCache.User.DortevikPointsTotalWorth.Value, fontSize => GetPointsFontSize(), BindingMode.OneWay);

        InitializeComponent();
    }

    /// <summary>
    /// With no user, the lifted comparisons with null are both false, so the result falls through
    /// to 16; 1234 points gives 20.
    /// </summary>
    private double GetPointsFontSize()
    {
        // Set font size based on the number of digits in points
        if (UserCache.User?.DortevikPoints <= 999)
        {
            return 24; // 1 to 3 digits
        }
        else if (UserCache.User?.DortevikPoints <= 9999)
        {
            return 20; // 4 digits
        }
        else
        {
            return 16; // 5 or more digits
        }
    }
}
