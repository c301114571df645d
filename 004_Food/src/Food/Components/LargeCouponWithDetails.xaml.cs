/*
 * A large coupon card view, laid out in XAML, that exposes reusable label styles as static
 * properties and a bindable Coupon for its content. Each time the view appears it reports a coupon
 * view to the Firebase tracking service, passing the current Coupon and the _firstTimeForInstance
 * flag.
 */
using FFImageLoading;
using Food.Application.Services;
using Food.Application.ViewModels.Coupons;
using Food.Helpers;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using static Food.Resources.OffersTextResource;

namespace Food.Components;

public partial class LargeCouponWithDetails : CustomContentView
{
    /// <summary>
    /// These are static and writable, so a value assigned here is seen by every instance that reads
    /// it afterwards.
    /// </summary>
    public static double IdealWidth = 314;
    public static double CornerRadius = 24;


    /// <summary>
    /// Resolved through DependencyService on every access rather than stored in a field.
    /// </summary>
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    #region Styles

    /// <summary>
    /// Each access builds a new Style, and derived styles rebuild their base chain. DateLabel, for
    /// example, keeps size 16 and charcoal colour from LabelDortevikCharcoal and swaps only the font
    /// family.
    /// </summary>
    public static Style BaseText => new StyleBuilder<Label>
    {
        [Label.TextColorProperty] = StaticResource.CouponTextColor,
        [Label.FontFamilyProperty] = StaticResource.FontDortevikBrandMedium,
        [Label.VerticalTextAlignmentProperty] = TextAlignment.Center
    };
    /// <summary>
    /// Long titles are cut at the end instead of wrapping.
    /// </summary>
    public static Style CouponTitle => new StyleBuilder<Label>(BaseText)
    {
        [Label.FontSizeProperty] = 28,
        [Label.LineBreakModeProperty] = LineBreakMode.TailTruncation
    };
    /// <summary>
    /// Wraps by word but stops after two lines.
    /// </summary>
    public static Style CouponDescription => new StyleBuilder<Label>(BaseText)
    {
        [Label.FontSizeProperty] = 16,
        [Label.LineBreakModeProperty] = LineBreakMode.WordWrap,
        [Label.MaxLinesProperty] = 2
    };
    public static Style CouponSubtitle => new StyleBuilder<Label>(BaseText)
    {
        [Label.FontFamilyProperty] = StaticResource.FontDortevikBrandRegular,
        [Label.FontSizeProperty] = 14
    };
    /// <summary>
    /// Sets the same medium font as BaseText again, so only the size (16) and the charcoal colour,
    /// which replaces the coupon text colour, actually change.
    /// </summary>
    public static Style LabelDortevikCharcoal => new StyleBuilder<Label>(BaseText)
    {
        [Label.FontFamilyProperty] = StaticResource.FontDortevikBrandMedium,
        [Label.FontSizeProperty] = 16,
        [Label.TextColorProperty] = StaticResource.PrimaryCharcoalColor,
    };
    public static Style DateLabel => new StyleBuilder<Label>(LabelDortevikCharcoal)
    {
        [Label.FontFamilyProperty] = StaticResource.FontDortevikBrandRegular
    };
    /// <summary>
    /// Keeps the regular font and size 14 from CouponSubtitle and changes only the colour to gray.
    /// </summary>
    public static Style LegalNoteText => new StyleBuilder<Label>(CouponSubtitle)
    {
        [Label.TextColorProperty] = StaticResource.GrayTextColor
    };
    #endregion

    public LargeCouponWithDetails()
    {
        InitializeComponent();
	}

    protected override Task OnCustomAppearing()
    {
        // Runs inside HandleException, and the method then returns an already completed task.
        HandleException(() => {
            _trackingService.TrackCouponView(GetType(), Coupon, _firstTimeForInstance);
        });

        return Task.CompletedTask;
    }

    #region BindableProperties
    /// <summary>
    /// The default is null, so Coupon stays null until it is bound, and a tracking call made before
    /// that receives null.
    /// </summary>
    public static readonly BindableProperty CouponProperty = BindableProperty.Create(
        nameof(Coupon),
        typeof(CouponViewModel),
        typeof(LargeCouponWithDetails),
        null,
        defaultBindingMode: BindingMode.OneWay);

    public CouponViewModel Coupon
    {
        get => (CouponViewModel)GetValue(CouponProperty);
        set => SetValue(CouponProperty, value);
    }

    #endregion
}
