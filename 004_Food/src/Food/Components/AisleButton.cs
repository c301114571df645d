/*
 * A button whose content is rebuilt in code from plain bindable values. Every property is made by
 * Create<T>, whose change callback calls Compose. Setting any one value therefore rebuilds both
 * the content and the badge from scratch, and setting several values rebuilds once per value.
 * Compose picks one content kind by a fixed order of precedence. It assigns the result to the
 * base's ButtonContent and Badge.
 */
using Food.Resources;

namespace Food.Components;

/// <summary>
/// The aisle button of the offers header and the search, built from values rather than views: its frame shows
/// a glyph (IsLabelImage), an image (HasIcon) or a short text such as an amount (HasAisleText), with an optional
/// badge text in its corner. Layout, frame and click come from the offers' AisleButton.
/// </summary>
public class AisleButton : Food.Views.OffersViews.AisleButton
{
    public static readonly BindableProperty IconProperty = Create<string>(nameof(Icon), null);
    public static readonly BindableProperty HasIconProperty = Create(nameof(HasIcon), false);
    public static readonly BindableProperty IsLabelImageProperty = Create(nameof(IsLabelImage), false);
    /// <summary>
    /// Applies only when the Image branch of Compose is chosen.
    /// </summary>
    public static readonly BindableProperty IconHeightRequestProperty = Create(nameof(IconHeightRequest), 48d);
    public static readonly BindableProperty AisleTextProperty = Create<string>(nameof(AisleText), null);
    public static readonly BindableProperty HasAisleTextProperty = Create(nameof(HasAisleText), false);
    /// <summary>
    /// Colours both the glyph label and the text label.
    /// </summary>
    public static readonly BindableProperty AisleTextColorProperty = Create(nameof(AisleTextColor), StaticResource.PrimaryCharcoalColor);
    /// <summary>
    /// Sizes only the text branch; the glyph label always uses size 48.
    /// </summary>
    public static readonly BindableProperty RewardFontSizeProperty = Create(nameof(RewardFontSize), 20d);
    public static readonly BindableProperty HasBadgeProperty = Create(nameof(HasBadge), false);
    public static readonly BindableProperty BadgeTextProperty = Create<string>(nameof(BadgeText), null);
    public static readonly BindableProperty BadgeColorProperty = Create(nameof(BadgeColor), StaticResource.PrimaryRedColor);
    /// <summary>
    /// Left null, the badge label keeps its default font family.
    /// </summary>
    public static readonly BindableProperty BadgeFontFamilyProperty = Create<string>(nameof(BadgeFontFamily), null);

    public string Icon { get => (string)GetValue(IconProperty); set => SetValue(IconProperty, value); }
    public bool HasIcon { get => (bool)GetValue(HasIconProperty); set => SetValue(HasIconProperty, value); }
    public bool IsLabelImage { get => (bool)GetValue(IsLabelImageProperty); set => SetValue(IsLabelImageProperty, value); }
    public double IconHeightRequest { get => (double)GetValue(IconHeightRequestProperty); set => SetValue(IconHeightRequestProperty, value); }
    public string AisleText { get => (string)GetValue(AisleTextProperty); set => SetValue(AisleTextProperty, value); }
    public bool HasAisleText { get => (bool)GetValue(HasAisleTextProperty); set => SetValue(HasAisleTextProperty, value); }
    public Color AisleTextColor { get => (Color)GetValue(AisleTextColorProperty); set => SetValue(AisleTextColorProperty, value); }
    public double RewardFontSize { get => (double)GetValue(RewardFontSizeProperty); set => SetValue(RewardFontSizeProperty, value); }
    public bool HasBadge { get => (bool)GetValue(HasBadgeProperty); set => SetValue(HasBadgeProperty, value); }
    public string BadgeText { get => (string)GetValue(BadgeTextProperty); set => SetValue(BadgeTextProperty, value); }
    public Color BadgeColor { get => (Color)GetValue(BadgeColorProperty); set => SetValue(BadgeColorProperty, value); }
    public string BadgeFontFamily { get => (string)GetValue(BadgeFontFamilyProperty); set => SetValue(BadgeFontFamilyProperty, value); }

    /// <summary>
    /// The property type is typeof(T), so each default must already be of that type. This is why
    /// the numeric defaults are written as 48d and 20d rather than plain integers. The callback
    /// ignores the old and new values and recomposes from every current value.
    /// </summary>
    private static BindableProperty Create<T>(string name, T defaultValue) =>
        BindableProperty.Create(name, typeof(T), typeof(AisleButton), defaultValue,
            propertyChanged: (bindable, _, _) => ((AisleButton)bindable).Compose());

    /// <summary>
    /// Rebuilds the frame's content and the badge from the values.
    /// </summary>
    private void Compose()
    {
        // IsLabelImage takes precedence over HasIcon, which takes precedence over HasAisleText.
        // With IsLabelImage and HasIcon both true, the glyph label shows with Icon as its text.
        // With all three false, the content is null. Each child is InputTransparent, so it does
        // not take touches itself.
        ButtonContent = IsLabelImage
            ? new Label
            {
                FontFamily = StaticResource.FontCustomIcons,
                FontSize = 48,
                Text = Icon,
                TextColor = AisleTextColor,
                HorizontalOptions = LayoutOptions.Center,
                VerticalOptions = LayoutOptions.Center,
                InputTransparent = true,
            }
            : HasIcon
                ? new Image { Source = Icon, HeightRequest = IconHeightRequest, Aspect = Aspect.AspectFit, InputTransparent = true }
                : HasAisleText
                    ? new Label
                    {
                        FontSize = RewardFontSize,
                        Text = AisleText,
                        TextColor = AisleTextColor,
                        HorizontalOptions = LayoutOptions.Center,
                        VerticalOptions = LayoutOptions.Center,
                        InputTransparent = true,
                    }
                    : null;

        // Needs both HasBadge and a non-empty BadgeText; HasBadge true with BadgeText "" leaves
        // Badge null.
        Badge = HasBadge && !string.IsNullOrEmpty(BadgeText)
            ? new Border
            {
                BackgroundColor = BadgeColor,
                StrokeThickness = 0,
                StrokeShape = new Microsoft.Maui.Controls.Shapes.Ellipse(),
                WidthRequest = 24,
                HeightRequest = 24,
                Content = new Label
                {
                    FontFamily = BadgeFontFamily,
                    FontSize = 12,
                    Text = BadgeText,
                    TextColor = StaticResource.WhiteColor,
                    HorizontalOptions = LayoutOptions.Center,
                    VerticalOptions = LayoutOptions.Center,
                },
            }
            : null;
    }
}
