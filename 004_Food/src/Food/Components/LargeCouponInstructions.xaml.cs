/*
 * A MAUI component that walks a loyalty member through clipping a coupon in two steps: Step1, then
 * Step2. Static IsNeededAsync decides whether to show it, from the cached user and a stored app
 * setting. The constructor picks the colours and texts for the cached loyalty programme.
 * CouponHasBeenClippedAsync moves the view on to Step2 and stores that setting, so the check
 * returns false afterwards. The Style properties supply the label styles.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Resources;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LargeCouponInstructions
{
    /// <summary>
    /// Converted implicitly to a CornerRadius with the same 24 on every corner; the float copy
    /// stays available for APIs that take a number.
    /// </summary>
    public const float CornerRadiusF = 24;
    public static readonly CornerRadius CornerRadius = CornerRadiusF;

    /// <summary>
    /// The default values below hold only until the constructor overwrites colour, arrow and texts.
    /// Step keeps Step1 until CouponHasBeenClippedAsync changes it.
    /// </summary>
    public static readonly BindableProperty StepProperty = BindableProperty<LargeCouponInstructions>.Create(x => x.Step,
        CouponInstructionsStepEnum.Step1,
        null, null, null, null,
        BindingMode.OneWay);

    public static readonly BindableProperty BackgroundColorBorderProperty = BindableProperty<LargeCouponInstructions>.Create(x => x.BackgroundColorBorder,
        StaticResource.PrimaryPurpleColor,
        null, null, null, null,
        BindingMode.OneWay);
    
    public static readonly BindableProperty ArrowColorProperty = BindableProperty<LargeCouponInstructions>.Create(x => x.ArrowColor,
        StaticResource.Shape_ArrowLeft_Dortevik_Purple,
        null, null, null, null,
        BindingMode.OneWay);

    public static readonly BindableProperty Step1TextProperty = BindableProperty<LargeCouponInstructions>.Create(x => x.Step1Text,
        OffersTextResource.CouponInstructions_Step1Instructions,
        null, null, null, null,
        BindingMode.OneWay);

    public static readonly BindableProperty Step2TextProperty = BindableProperty<LargeCouponInstructions>.Create(x => x.Step2Text,
        OffersTextResource.CouponInstructions_Step2Instructions,
        null, null, null, null,
        BindingMode.OneWay);

    /// <summary>
    /// These are resolved through DependencyService on every access, not cached in a field, so each
    /// use gets whatever is registered at that moment.
    /// </summary>
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public static async Task<bool> IsNeededAsync()
    {
        // A missing user or a non-member gives false at once, without reading the setting.
        var result = _userCache.User?.IsMember ?? false;
        if (result)
            result = !(await _appSettings.GetAsync(BoolAppSettingEnum.HasSeenCouponInstructions)).GetValueOrDefault();

        return result;
    }

    public CouponInstructionsStepEnum Step
    {
        get => (CouponInstructionsStepEnum) GetValue(StepProperty);
        set => SetValue(StepProperty, value);
    }

    public Color BackgroundColorBorder
    {
        get => (Color) GetValue(BackgroundColorBorderProperty);
        set => SetValue(BackgroundColorBorderProperty, value);
    } 
    
    public string ArrowColor
    {
        get => (string) GetValue(ArrowColorProperty);
        set => SetValue(ArrowColorProperty, value);
    }

    public string Step1Text
    {
        get => (string) GetValue(Step1TextProperty);
        set => SetValue(Step1TextProperty, value);
    }

    public string Step2Text
    {
        get => (string) GetValue(Step2TextProperty);
        set => SetValue(Step2TextProperty, value);
    }

    /// <summary>
    /// This runs inside UseLockAsync, which is itself wrapped in HandleExceptionAsync.
    /// </summary>
    public async Task CouponHasBeenClippedAsync()
    {
        await HandleExceptionAsync(async () => await UseLockAsync(async () =>
        {
            // Only the move from Step1 to Step2 does anything. Later calls find Step2 and leave
            // both the view and the stored setting alone.
            if (Step == CouponInstructionsStepEnum.Step1)
            {
                // Step changes before the setting is written, so the view shows Step2 even if the
                // save is slow or fails.
                Step = CouponInstructionsStepEnum.Step2;
                await _appSettings.SetAsync(BoolAppSettingEnum.HasSeenCouponInstructions, true);
            }
        }));
    }

    #region Styles

    /// <summary>
    /// Each read builds a new Style object; nothing is cached between calls.
    /// </summary>
    public static Style BaseLabel => (Style) new StyleBuilder<Label>
    {
        [Label.TextColorProperty] = StaticResource.WhiteColor,
        [Label.HorizontalTextAlignmentProperty] = TextAlignment.Center,
    };
    
    /// <summary>
    /// StepLabel, TitleLabel and InstructionsLabel are built on BaseLabel, so they inherit its
    /// white, centred text and add only a font and size.
    /// </summary>
    public static Style StepLabel => (Style) new StyleBuilder<Label>(BaseLabel)
    {
        [Label.FontFamilyProperty] = "FontRoboto700",
        [Label.FontSizeProperty] = 16,
    };
    
    public static Style TitleLabel => (Style) new StyleBuilder<Label>(BaseLabel)
    {
        [Label.FontFamilyProperty] = StaticResource.FontDortevikBrandMedium,
        [Label.FontSizeProperty] = 21,
    };
    
    public static Style InstructionsLabel => (Style) new StyleBuilder<Label>(BaseLabel)
    {
        [Label.FontFamilyProperty] = "FontRoboto400",
        [Label.FontSizeProperty] = 16,
    };
    #endregion
    public LargeCouponInstructions()
    {
        InitializeComponent();

        // Colours, arrow and texts are chosen once, from the loyalty programme cached when the
        // card is built; any programme other than SansDortevik gets the Dortevik look.
        BackgroundColorBorder = _userCache.LoyaltyProgram switch
        {
            LoyaltyProgramEnum.Dortevik => StaticResource.PrimaryPurpleColor,
            LoyaltyProgramEnum.SansDortevik => StaticResource.PrimaryRedColor,
            _ => StaticResource.PrimaryPurpleColor
        };
        
        // This uses the same programme mapping as the background colour, so the arrow shape and
        // the border colour always match.
        ArrowColor = _userCache.LoyaltyProgram switch
        {
            LoyaltyProgramEnum.Dortevik => StaticResource.Shape_ArrowLeft_Dortevik_Purple,
            LoyaltyProgramEnum.SansDortevik => StaticResource.Shape_ArrowLeft_SansDortevik_Red,
            _ => StaticResource.Shape_ArrowLeft_Dortevik_Purple
        };
        
        Step1Text = _userCache.LoyaltyProgram == LoyaltyProgramEnum.SansDortevik
            ? OffersTextResource.CouponInstructionsSansDortevik_Step1Instructions
            : OffersTextResource.CouponInstructions_Step1Instructions;

        Step2Text = _userCache.LoyaltyProgram == LoyaltyProgramEnum.SansDortevik
            ? OffersTextResource.CouponInstructionsSansDortevik_Step2Instructions
            : OffersTextResource.CouponInstructions_Step2Instructions;
    }
}
