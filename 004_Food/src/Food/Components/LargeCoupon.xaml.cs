/*
 * Builds a large coupon card whose inner grid binds to the control's own properties. A clip button
 * toggles the coupon between clipped and unclipped through the clip and unclip use cases and then
 * raises Clipped or Unclipped; the constructor subscribes a tracking call to Clipped. Tapping the
 * card raises Clicked, and subscribing to Clicked switches IsClickable on. Setting IsAnimating
 * starts or stops a repeating pulse that drives AnimatedCircleSize. The pulse stops when the card
 * is not apparent, and OnCustomAppearing restarts it.
 */
using JalbeRa;
using JalbeRa.Controls.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LargeCoupon : CustomContentView, ICouponTile
{
    public const double IdealWidth = 343;
    public const double IdealHeight = 267;
    public const float CornerRadius = 24;
    /// <summary>
    /// Peak value of AnimatedCircleSize in AnimateButton, where the pulse runs from 0 up to this
    /// size.
    /// </summary>
    public const double ClipButtonSize = 54;

    /// <summary>
    /// These services are expression-bodied, so each read calls DependencyService.Get again rather
    /// than keeping one instance.
    /// </summary>
    private static IFirebaseTrackingService _trackingService =>
        DependencyService.Get<IFirebaseTrackingService>();

    /// <summary>
    /// Each read of these styles builds a new Style. CouponTitle, CouponDescription and
    /// CouponSubtitle pass BaseText to the builder and then add or override setters.
    /// </summary>
    public static Style BaseText => new StyleBuilder<Label>
    {
        { Label.TextColorProperty, StaticResource.CouponTextColor },
        { Label.FontFamilyProperty, StaticResource.FontDortevikBrandMedium },
        { Label.VerticalTextAlignmentProperty, TextAlignment.Center }
    };

    public static Style CouponTitle => new StyleBuilder<Label>(BaseText)
    {
        { Label.FontSizeProperty, 28 },
        { Label.LineBreakModeProperty, LineBreakMode.TailTruncation }
    };
    public static Style CouponDescription => new StyleBuilder<Label>(BaseText)
    {
        { Label.FontSizeProperty, 16 },
        { Label.LineBreakModeProperty, LineBreakMode.TailTruncation }
    };
    /// <summary>
    /// Overrides BaseText's font with the regular weight and sets no truncation mode, unlike the
    /// title and description.
    /// </summary>
    public static Style CouponSubtitle => new StyleBuilder<Label>(BaseText)
    {
        { Label.FontFamilyProperty, StaticResource.FontDortevikBrandRegular },
        { Label.FontSizeProperty, 14 }
    };

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IClipCoupon _clipCoupon => DependencyService.Get<IClipCoupon>();
    private static IUnclipCoupon _unclipCoupon => DependencyService.Get<IUnclipCoupon>();

    public LargeCoupon()
    {
        InitializeComponent();
        // Only the grid's context is set to this, so its XAML bindings resolve against Coupon,
        // IsClickable, AnimatedCircleSize and UserCache on this control.
        LargeCouponGrid.BindingContext = this;

        // Subscribed in the constructor, ahead of any outside handler, so tracking runs first
        // whenever Clipped fires.
        Clipped += coupon => HandleException(() =>
        {
            _trackingService.TrackCouponClip(GetType(), coupon);
        });
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // The name check keeps a second animation named "AnimateButton" from starting while
            // one still runs.
            if (IsAnimating && !this.AnimationIsRunning("AnimateButton"))
            {
                AnimateButton();
            }
        });

        return Task.CompletedTask;
    }

    /// <summary>
    /// Instance wrapper around the static service so the grid's bindings can reach it by path.
    /// </summary>
    public IUserCache UserCache => _userCache;

    public static readonly BindableProperty CouponProperty = BindableProperty<LargeCoupon>.Create<CouponViewModel>(
        x => x.Coupon,
        default);
    public CouponViewModel Coupon
    {
        get => (CouponViewModel)GetValue(CouponProperty);
        set => SetValue(CouponProperty, value);
    }

    /// <summary>
    /// The change callback forwards the new value to IsAnimatingChanged, which starts or aborts the
    /// pulse.
    /// </summary>
    private static readonly BindableProperty IsAnimatingProperty = BindableProperty<LargeCoupon>.Create<bool>(
        x => x.IsAnimating,
        false,
        (x, _, v) => x.IsAnimatingChanged(v)
    );
    private static readonly BindableProperty IsClickableProperty = BindableProperty<LargeCoupon>.Create<bool>(
        x => x.IsClickable,
        false
    );

    private event EventHandler<CouponViewModel> _clicked;

    /// <summary>
    /// Custom accessors keep IsClickable in step with whether anyone listens for taps.
    /// </summary>
    public event EventHandler<CouponViewModel> Clicked
    {
        add
        {
            _clicked += value;
            IsClickable = true;
        }
        remove
        {
            _clicked -= value;
            // Removing the last handler leaves _clicked null, so the null-coalesce yields false.
            IsClickable = _clicked?.GetInvocationList()?.Any() ?? false;
        }
    }

    public event Handler<CouponViewModel> Clipped;
    public event Handler<CouponViewModel> Unclipped;

    private static readonly BindableProperty AnimatedCircleSizeProperty = BindableProperty<LargeCoupon>.Create<double>(
        x => x.AnimatedCircleSize,
        0
    );
    /// <summary>
    /// Length of one animation run in milliseconds, with frames requested every 16 ms.
    /// </summary>
    private const uint _circleAnimationTransitionMs = 2500;

    public double AnimatedCircleSize
    {
        get => (double)GetValue(AnimatedCircleSizeProperty);
        set => SetValue(AnimatedCircleSizeProperty, value);
    }

    public bool IsClickable
    {
        get => (bool)GetValue(IsClickableProperty);
        set => SetValue(IsClickableProperty, value);
    }

    public bool IsAnimating
    {
        get => (bool)GetValue(IsAnimatingProperty);
        set => SetValue(IsAnimatingProperty, value);
    }

    /// <summary>
    /// UseLockAsync wraps the work, and the sender must be a CustomButton, because it is cast to
    /// show an activity indicator while the use case runs.
    /// </summary>
    private async void ClipButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await using (await ((CustomButton)sender).UseIndicatorAsync(AddActivityIndicator))
                {
                    // A status other than Unclipped or Clipped falls through both branches, so no
                    // use case runs and no event fires.
                    if (Coupon.Status == CouponStatusEnum.Unclipped)
                    {
                        await _clipCoupon.ExecuteAsync(Coupon);
                        // Raised only after ExecuteAsync returns, so an exception from the use
                        // case skips the event.
                        Clipped?.Invoke(Coupon);
                    }
                    else if (Coupon.Status == CouponStatusEnum.Clipped)
                    {
                        await _unclipCoupon.ExecuteAsync(Coupon);
                        Unclipped?.Invoke(Coupon);
                    }
                }
            });
        });
    }

    /// <summary>
    /// Goes through the same UseLockAsync as ClipButton_Clicked and passes this control, not the
    /// button, as the event sender.
    /// </summary>
    private async void CouponButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(() =>
            {
                _clicked?.Invoke(this, Coupon);
                return Task.CompletedTask;
            });
        });
    }

    private async void AnimateButton()
    {
        // Guards against a late call after IsAnimating has already turned false.
        if (!IsAnimating)
        {
            return;
        }

        // Each 2500 ms run takes step from 0 to 1, so the circle grows and shrinks twice: step
        // 0.25 gives 54, step 0.5 gives 0, and step 0.75 gives 54 again. It repeats while the card
        // is apparent and IsAnimating stays true.
        // The animation repeats by itself while the predicate holds, so nothing waits on it.
        this.Animate("AnimateButton", step =>
        {
            // calculates the sin value of step to create a cycling back and forth animation
            // cycling times is 2，activating the trigonometric function sin when input value is 2π
            var stepValue = step * 2 * Math.PI;

            // we want to use abs to ensure only positive values
            AnimatedCircleSize = Math.Abs(Math.Sin(stepValue)) * ClipButtonSize;
        },
        16,
        _circleAnimationTransitionMs,
        Easing.Linear,
        repeat: () => IsCurrentlyApparent && IsAnimating);
    }

    public void IsAnimatingChanged(bool value)
    {
        // When IsAnimating turns on while the card is not apparent, nothing starts here;
        // OnCustomAppearing starts the pulse later.
        if (value)
        {
            if (IsCurrentlyApparent && !this.AnimationIsRunning("AnimateButton"))
            {
                AnimateButton();
            }
        }
        else
        {
            this.AbortAnimation("AnimateButton");
            // Resets the circle to 0 so an aborted run does not leave it at a partial size.
            AnimatedCircleSize = 0;
        }
    }
}
