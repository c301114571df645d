/*
 * Shows a greeting header for the offers screen, gives it a background style, and routes its two
 * buttons to navigation. The user cache and app context are fetched from DependencyService each
 * time they are read; they are not stored. The constructor binds the greeting before calling
 * InitializeComponent. The background style is applied afterwards because it sets properties on
 * elements that the markup creates. Both click handlers run their navigation inside
 * HandleExceptionAsync and UseLockAsync.
 */
using Food.Application.Caches;
using Food.Application;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Pages.Onboarding;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Services;
using Food.Application.Services;
using JalbeRa.Helpers;
using JalbeRa.Converters;

namespace Food.Views.OffersViews;

public partial class Header_ThunderBucks : CustomContentView, IHeader
{
    /// <summary>
    /// This is an expression-bodied property, so every read calls DependencyService.Get again,
    /// including the reads made through UserCache.
    /// </summary>
    protected static IUserCache _userCache => DependencyService.Get<IUserCache>();
    static IAppContext _appContext => DependencyService.Get<IAppContext>();
    public Header_ThunderBucks()
    {
        // The greeting binds to this view's own UserCache.User.FirstName. For example, a name of
        // "Ana" replaces {firstName} in Greeting_FirstName, while a null or whitespace name falls
        // back to the plain Greeting text.
        this.SetBinding(GreetingProperty,
            static (Header_ThunderBucks x) => x.UserCache.User.FirstName,
            static (string name) => string.IsNullOrWhiteSpace(name) ? OffersTextResource.Greeting : OffersTextResource.Greeting_FirstName.Replace("{firstName}", name ?? ""),
            BindingMode.OneWay);
        InitializeComponent();
        // This must come after InitializeComponent, because BackgroundBorder and BackgroundImage
        // are only created by that call.
        SetHeaderStyle();
    }

    public IUserCache UserCache => _userCache;
    public IAppContext AppContext => _appContext;

    public static readonly BindableProperty GreetingProperty =
    BindableProperty.Create(nameof(Greeting), typeof(string), typeof(Header_ThunderBucks), null, BindingMode.OneWay);

    public string Greeting
    {
        get => (string)GetValue(GreetingProperty);
        set => SetValue(GreetingProperty, value);
    }

    /// <summary>
    /// The default is a zero Thickness, so the margin is zero unless it is set.
    /// </summary>
    static readonly BindableProperty BackgroundImageMarginProperty =
    BindableProperty.Create(nameof(BackgroundImageMargin), typeof(Thickness), typeof(Header_ThunderBucks), new Thickness(), BindingMode.OneWay);
    public Thickness BackgroundImageMargin
    {
        get => (Thickness)GetValue(BackgroundImageMarginProperty);
        set => SetValue(BackgroundImageMarginProperty, value);
    }
    /// <summary>
    /// This header always reports a cart indicator offset of 0.
    /// </summary>
    public double CartIndicatorOffsetY => 0;
    protected async void MyCouponsAisleButton_Clicked(AisleButton _)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // If User is null, the status is null, so the default branch runs and opens the
                // coupons view.
                switch (_userCache.User?.AuthenticationStatus)
                {
                    case AuthenticationStatus.LimitedMembership:
                        await Navigation.PushAsync(new LoadingPage(true));
                        break;
                    case AuthenticationStatus.Anonymous:
                        await Navigation.PushAsync(JoinProgramPage.ForCurrentLoyalty());
                        break;
                    default:
                        await InnerNavigation.PushAsync(new AllCouponsView());
                        break;
                }
            });
        });
    }

    async void GoToAccountButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Account_Loyalty);
            });
        });
    }

    void SetHeaderStyle()
    {
        // Only the style of the visible element is set: the XAML shows the border when IsBranoZoApp
        // is true and the image otherwise.
        if (_appContext.IsBranoZoApp)
        {
            // The brand's background style may be for the border itself or for a picture in it.
            var style = StaticStyle.ThunderBucksBackgroundStyle;
            if (style.TargetType.IsAssignableFrom(typeof(Border)))
                BackgroundBorder.Style = style;
            else
                BackgroundBorder.Content = new Image { Style = style, InputTransparent = true };
        }
        else
        {
            // This is the non-branded path, where the shared background style is applied directly
            // to the image.
            BackgroundImage.Style = StaticStyle.ThunderBucksBackgroundStyle;
        }
    }
}
