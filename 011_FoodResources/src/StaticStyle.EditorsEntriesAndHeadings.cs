/*
 * Builds MAUI styles in code for the app's inputs, icons, loading bar and labels, reading colours,
 * fonts and gradient values from StaticResource. Most controls follow one pattern: a private base
 * style fixes size, font, padding and variant, and public Normal and Error styles are built from
 * that base and add only the state colours. The Get…Style methods pick the Normal or Error style
 * from an ElementState, so a caller can restyle a control when its validation state changes. Each
 * getter is expression-bodied around a new builder, so every read creates a fresh Style and
 * nothing is cached or shared between callers.
 */
using JalbeRa.Definitions.Enums;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace Food.Resources;

public static partial class StaticStyle
{
    /// <summary>
    /// Grid style with a gradient background made from StaticResource start point, end point and
    /// stops. Padding is 8 on the top edge only, so content starts 8 units below the gradient's top
    /// edge.
    /// </summary>
    public static Style ShadowedGridStyle
    {
        get => new StyleBuilder<Grid>
        {
            [VisualElement.BackgroundProperty] = new LinearGradientBrush()
            {
                StartPoint = StaticResource.DrawerGridShadowStartPoint,
                EndPoint = StaticResource.DrawerGridShadowEndPoint,
                GradientStops = StaticResource.DrawerGridShadowGradientStops
            },
            [Layout.PaddingProperty] = new Thickness(0, 8, 0, 0)
        };
    }

    /// <summary>
    /// Icon base with size 24 and Thickness(14, 0), which gives a 14-unit margin left and right and
    /// none above or below.
    /// </summary>
    private static Style CustomFontImageSourceBase
    {
        get => new StyleBuilder<CustomFontImageSource>
        {
            [FontImageSource.SizeProperty] = 24,
            [CustomFontImageSource.MarginProperty] = new Thickness(14, 0),
        };
    }

    /// <summary>
    /// Icon style for inputs in the normal state. Every colour slot, including disabled, focused,
    /// pressed and focused-pressed, uses the same charcoal, so the icon keeps one colour whatever
    /// the input's state. It sets size 24 itself rather than starting from
    /// CustomFontImageSourceBase, so it gets none of that style's margin.
    /// </summary>
    public static Style EntryCustomFontImageSourceNormal
    {
        get => new StyleBuilder<CustomFontImageSource>
        {
            [FontImageSource.SizeProperty] = 24,
            [FontImageSource.ColorProperty] = StaticResource.PrimaryCharcoalColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.PrimaryCharcoalColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.PrimaryCharcoalColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.PrimaryCharcoalColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.PrimaryCharcoalColor,
        };
    }

    /// <summary>
    /// Icon style for inputs in the error state. All active slots use the outlined text colour and
    /// only the disabled slot differs, so a disabled input in error shows a dimmer icon.
    /// </summary>
    public static Style EntryCustomFontImageSourceError
    {
        get => new StyleBuilder<CustomFontImageSource>
        {
            [FontImageSource.SizeProperty] = 24,
            [FontImageSource.ColorProperty] = StaticResource.InputOutlinedTextColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.InputOutlinedTextColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.InputOutlinedTextColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.InputOutlinedTextColor,
        };
    }

    /// <summary>
    /// Only ElementState.Error selects the error icon. Any other value, including enum values added
    /// later, falls through to the normal icon.
    /// </summary>
    public static Style GetEntryCustomFontImageSourceStyle(ElementState state)
    {
        return state switch
        {
            ElementState.Error => EntryCustomFontImageSourceError,
            _ => EntryCustomFontImageSourceNormal
        };
    }

    /// <summary>
    /// Layout shared by the filled editor styles: 2-unit border, radius 4, 16-point font and
    /// padding of 16 left and right and 12 top and bottom. HeightRequest 100 sets the starting
    /// height, and AutoSize TextChanges lets the editor resize as its text changes.
    /// </summary>
    private static Style FilledEditorBase
    {
        get => new StyleBuilder<CustomEditor>
        {
            [Editor.AutoSizeProperty] = EditorAutoSizeOption.TextChanges,
            [CustomEditor.VariantProperty] = CustomEditor.VariantEnum.Filled,
            [CustomEditor.BorderWidthProperty] = 2,
            [CustomEditor.CornerRadiusProperty] = 4,
            [Editor.FontFamilyProperty] = "FontRoboto400",
            [Editor.FontSizeProperty] = 16,
            [Editor.HeightRequestProperty] = 100,
            [CustomEditor.PaddingProperty] = new Thickness(16, 12),
        };
    }

    /// <summary>
    /// Filled editor colours for the normal state, built from FilledEditorBase so size, font and
    /// padding come from there. Border mode is Outline here and OutlineError in the error style, so
    /// the mode changes along with the colours.
    /// </summary>
    public static Style FilledEditorNormal
    {
        get => new StyleBuilder<CustomEditor>(FilledEditorBase)
        {
            [CustomEditor.BackgroundColorProperty] = StaticResource.InputFilledBackgroundColor,
            [CustomEditor.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
            [CustomEditor.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedColor,
            [CustomEditor.BorderModeProperty] = CustomEditor.BorderModeEnum.Outline,
            [CustomEditor.BorderColorProperty] = StaticResource.InputFilledBorderColor,
            [CustomEditor.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
            [CustomEditor.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
            [CustomEditor.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverColor,
            [CustomEditor.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
            [Editor.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderColor,
            [CustomEditor.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
            [Editor.TextColorProperty] = StaticResource.InputFilledTextColor,
            [CustomEditor.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
        };
    }

    /// <summary>
    /// Error counterpart of FilledEditorNormal, with the same properties set. The disabled
    /// background, border, placeholder and text colours are the same resources as in the normal
    /// style, so a disabled editor looks the same whether or not it is in error.
    /// </summary>
    public static Style FilledEditorError
    {
        get => new StyleBuilder<CustomEditor>(FilledEditorBase)
        {
            [CustomEditor.BackgroundColorProperty] = StaticResource.InputFilledBackgroundErrorColor,
            [CustomEditor.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
            [CustomEditor.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedErrorColor,
            [CustomEditor.BorderModeProperty] = CustomEditor.BorderModeEnum.OutlineError,
            [CustomEditor.BorderColorProperty] = StaticResource.InputFilledBorderErrorColor,
            [CustomEditor.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
            [CustomEditor.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
            [CustomEditor.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverErrorColor,
            [CustomEditor.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
            [Editor.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderErrorColor,
            [CustomEditor.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
            [Editor.TextColorProperty] = StaticResource.InputFilledTextErrorColor,
            [CustomEditor.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
        };
    }

    /// <summary>
    /// Returns FilledEditorError for ElementState.Error and FilledEditorNormal for every other
    /// state. Because each read builds a new Style, calling this twice gives two separate objects.
    /// </summary>
    public static Style GetFilledEditorStyle(ElementState state)
    {
        return state switch
        {
            ElementState.Error => FilledEditorError,
            _ => FilledEditorNormal
        };
    }

    /// <summary>
    /// Matches FilledEditorBase except for the Outlined variant and a 1-unit border instead of 2.
    /// </summary>
    private static Style OutlinedEditorBase
    {
        get => new StyleBuilder<CustomEditor>
        {
            [Editor.AutoSizeProperty] = EditorAutoSizeOption.TextChanges,
            [CustomEditor.VariantProperty] = CustomEditor.VariantEnum.Outlined,
            [CustomEditor.BorderWidthProperty] = 1,
            [CustomEditor.CornerRadiusProperty] = 4,
            [Editor.FontFamilyProperty] = "FontRoboto400",
            [Editor.FontSizeProperty] = 16,
            [Editor.HeightRequestProperty] = 100,
            [CustomEditor.PaddingProperty] = new Thickness(16, 12),
        };
    }

    /// <summary>
    /// Outlined editor colours for the normal state. Unlike the filled styles, neither outlined
    /// style sets BorderMode, so the error look comes only from the colour values.
    /// </summary>
    public static Style OutlinedEditorNormal
    {
        get => new StyleBuilder<CustomEditor>(OutlinedEditorBase)
        {
            [CustomEditor.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
            [CustomEditor.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
            [CustomEditor.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,
            [CustomEditor.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
            [CustomEditor.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
            [CustomEditor.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
            [CustomEditor.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
            [CustomEditor.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
            [Editor.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
            [CustomEditor.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
            [Editor.TextColorProperty] = StaticResource.InputOutlinedTextColor,
            [CustomEditor.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
        };
    }

    /// <summary>
    /// Error counterpart of OutlinedEditorNormal. As in the filled pair, the four disabled colours
    /// are shared with the normal style.
    /// </summary>
    public static Style OutlinedEditorError
    {
        get => new StyleBuilder<CustomEditor>(OutlinedEditorBase)
        {
            [CustomEditor.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundErrorColor,
            [CustomEditor.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
            [CustomEditor.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedErrorColor,
            [CustomEditor.BorderColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
            [CustomEditor.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
            [CustomEditor.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
            [CustomEditor.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverErrorColor,
            [CustomEditor.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
            [Editor.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderErrorColor,
            [CustomEditor.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
            [Editor.TextColorProperty] = StaticResource.InputOutlinedTextErrorColor,
            [CustomEditor.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
        };
    }

    /// <summary>
    /// Error maps to OutlinedEditorError and every other state maps to OutlinedEditorNormal.
    /// </summary>
    public static Style GetOutlinedEditorStyle(ElementState state)
    {
        return state switch
        {
            ElementState.Error => OutlinedEditorError,
            _ => OutlinedEditorNormal
        };
    }

    /// <summary>
    /// Single-line version of the filled editor base. Height is fixed at 48 and padding is 16 left
    /// and right with no vertical padding, since the fixed height controls the vertical size. There
    /// is no AutoSize setting.
    /// </summary>
    private static Style FilledEntryBase
    {
        get => new StyleBuilder<CustomEntry>
        {
            [CustomEntry.VariantProperty] = CustomEntry.VariantEnum.Filled,
            [CustomEntry.BorderWidthProperty] = 2,
            [CustomEntry.CornerRadiusProperty] = 4,
            [Entry.FontFamilyProperty] = "FontRoboto400",
            [Entry.FontSizeProperty] = 16,
            [Entry.HeightRequestProperty] = 48,
            [CustomEntry.PaddingProperty] = new Thickness(16, 0),
        };
    }

    /// <summary>
    /// Same colour resources as FilledEditorNormal, applied to CustomEntry properties. If a filled
    /// colour changes, this style and the editor style should be updated together.
    /// </summary>
    public static Style FilledEntryNormal
    {
        get => new StyleBuilder<CustomEntry>(FilledEntryBase)
        {
            [CustomEntry.BackgroundColorProperty] = StaticResource.InputFilledBackgroundColor,
            [CustomEntry.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
            [CustomEntry.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedColor,
            [CustomEntry.BorderModeProperty] = CustomEntry.BorderModeEnum.Outline,
            [CustomEntry.BorderColorProperty] = StaticResource.InputFilledBorderColor,
            [CustomEntry.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
            [CustomEntry.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
            [CustomEntry.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverColor,
            [CustomEntry.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
            [Entry.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderColor,
            [CustomEntry.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
            [Entry.TextColorProperty] = StaticResource.InputFilledTextColor,
            [CustomEntry.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
        };
    }

    /// <summary>
    /// Error state for filled entries, with Outline switched to OutlineError and the disabled
    /// colours kept the same as in FilledEntryNormal.
    /// </summary>
    public static Style FilledEntryError
    {
        get => new StyleBuilder<CustomEntry>(FilledEntryBase)
        {
            [CustomEntry.BackgroundColorProperty] = StaticResource.InputFilledBackgroundErrorColor,
            [CustomEntry.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
            [CustomEntry.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedErrorColor,
            [CustomEntry.BorderModeProperty] = CustomEntry.BorderModeEnum.OutlineError,
            [CustomEntry.BorderColorProperty] = StaticResource.InputFilledBorderErrorColor,
            [CustomEntry.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
            [CustomEntry.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
            [CustomEntry.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverErrorColor,
            [CustomEntry.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
            [Entry.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderErrorColor,
            [CustomEntry.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
            [Entry.TextColorProperty] = StaticResource.InputFilledTextErrorColor,
            [CustomEntry.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
        };
    }

    /// <summary>
    /// Returns FilledEntryError only for ElementState.Error and FilledEntryNormal for any other
    /// state.
    /// </summary>
    public static Style GetFilledEntryStyle(ElementState state)
    {
        return state switch
        {
            ElementState.Error => FilledEntryError,
            _ => FilledEntryNormal
        };
    }

    /// <summary>
    /// Outlined entry base: 1-unit border, height 48, no vertical padding, same font and radius as
    /// the filled entry.
    /// </summary>
    private static Style OutlinedEntryBase
    {
        get => new StyleBuilder<CustomEntry>
        {
            [CustomEntry.VariantProperty] = CustomEntry.VariantEnum.Outlined,
            [CustomEntry.BorderWidthProperty] = 1,
            [CustomEntry.CornerRadiusProperty] = 4,
            [Entry.FontFamilyProperty] = "FontRoboto400",
            [Entry.FontSizeProperty] = 16,
            [Entry.HeightRequestProperty] = 48,
            [CustomEntry.PaddingProperty] = new Thickness(16, 0),
        };
    }

    /// <summary>
    /// Outlined entry colours for the normal state. As with the outlined editors, BorderMode is
    /// left unset.
    /// </summary>
    public static Style OutlinedEntryNormal
    {
        get => new StyleBuilder<CustomEntry>(OutlinedEntryBase)
        {
            [CustomEntry.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
            [CustomEntry.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
            [CustomEntry.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,
            [CustomEntry.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
            [CustomEntry.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
            [CustomEntry.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
            [CustomEntry.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
            [CustomEntry.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
            [Entry.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
            [CustomEntry.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
            [Entry.TextColorProperty] = StaticResource.InputOutlinedTextColor,
            [CustomEntry.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
        };
    }

    /// <summary>
    /// Error counterpart of OutlinedEntryNormal. The disabled slots use the same resources as the
    /// normal style.
    /// </summary>
    public static Style OutlinedEntryError
    {
        get => new StyleBuilder<CustomEntry>(OutlinedEntryBase)
        {
            [CustomEntry.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundErrorColor,
            [CustomEntry.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
            [CustomEntry.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedErrorColor,
            [CustomEntry.BorderColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
            [CustomEntry.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
            [CustomEntry.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
            [CustomEntry.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverErrorColor,
            [CustomEntry.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
            [Entry.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderErrorColor,
            [CustomEntry.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
            [Entry.TextColorProperty] = StaticResource.InputOutlinedTextErrorColor,
            [CustomEntry.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
        };
    }

    /// <summary>
    /// Error returns the outlined error entry and every other state returns the normal one.
    /// </summary>
    public static Style GetOutlinedEntryStyle(ElementState state)
    {
        return state switch
        {
            ElementState.Error => OutlinedEntryError,
            _ => OutlinedEntryNormal
        };
    }

    /// <summary>
    /// Base style for the thin animated bar: a track background with a 50-unit cursor in a separate
    /// colour. Height 5 with corner radius 2.5, half the height, gives fully rounded ends. Padding
    /// is set through the Compatibility Layout property.
    /// </summary>
    private static Style FlatActivityIndicatorBase
    {
        get => new StyleBuilder<FlatActivityIndicator>
        {
            [VisualElement.BackgroundColorProperty] = StaticResource.FlatActivityIndicatorTrackColor,
            [FlatActivityIndicator.CursorColorProperty] = StaticResource.FlatActivityIndicatorCursorColor,
            [FlatActivityIndicator.CursorWidthProperty] = 50,
            [FlatActivityIndicator.HeightRequestProperty] = 5,
            [Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty] = new Thickness(0),
            [FlatActivityIndicator.CursorSpeedProperty] = (uint)2000,
            [FlatActivityIndicator.CornerRadiusProperty] = 2.5f,
        };
    }

    /// <summary>
    /// Builds on the base and only turns CursorIsFaded off.
    /// </summary>
    public static Style FlatActivityIndicatorCrisp
    {
        get => new StyleBuilder<FlatActivityIndicator>(FlatActivityIndicatorBase)
        {
            [FlatActivityIndicator.CursorIsFadedProperty] = false
        };
    }

    /// <summary>
    /// Builds on the base and only turns CursorIsFaded on. This is the one property that separates
    /// it from FlatActivityIndicatorCrisp.
    /// </summary>
    public static Style FlatActivityIndicatorFaded
    {
        get => new StyleBuilder<FlatActivityIndicator>(FlatActivityIndicatorBase)
        {
            [FlatActivityIndicator.CursorIsFadedProperty] = true
        };
    }

    /// <summary>
    /// Heading font and charcoal colour shared by H1Label through H6Label. Each heading style adds
    /// only a size and a line-height multiplier.
    /// </summary>
    private static Style HeadingLabelBase
    {
        get => new StyleBuilder<Label>
        {
            [Label.FontFamilyProperty] = StaticResource.FontHeading,
            [Label.TextColorProperty] = StaticResource.PrimaryCharcoalColor,
        };
    }

    /// <summary>
    /// The multiplier equals 28/26. Across the heading styles the multipliers are 28/26, 26/23,
    /// 24/21, 22/19, 20/17 and 18/15, so each level's size times its multiplier falls by 2, from 28
    /// at H1 to 18 at H6.
    /// </summary>
    public static Style H1Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 26,
            [Label.LineHeightProperty] = 1.0769230769230769,
        };
    }

    /// <summary>
    /// Size 23 with a multiplier of 26/23, so size times multiplier is 26.
    /// </summary>
    public static Style H2Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 23,
            [Label.LineHeightProperty] = 1.1304347826086956,
        };
    }

    /// <summary>
    /// Size 21 with a multiplier of 24/21, so size times multiplier is 24.
    /// </summary>
    public static Style H3Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 21,
            [Label.LineHeightProperty] = 1.1428571428571428,
        };
    }

    /// <summary>
    /// Size 19 with a multiplier of 22/19, so size times multiplier is 22.
    /// </summary>
    public static Style H4Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 19,
            [Label.LineHeightProperty] = 1.1578947368421053,
        };
    }

    /// <summary>
    /// Size 17 with a multiplier of 20/17, so size times multiplier is 20.
    /// </summary>
    public static Style H5Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 17,
            [Label.LineHeightProperty] = 1.1764705882352942,
        };
    }

    /// <summary>
    /// Size 15 with a multiplier of 18/15 (1.2), so size times multiplier is 18, the end of the
    /// sequence.
    /// </summary>
    public static Style H6Label
    {
        get => new StyleBuilder<Label>(HeadingLabelBase)
        {
            [Label.FontSizeProperty] = 15,
            [Label.LineHeightProperty] = 1.2,
        };
    }

    /// <summary>
    /// Body-regular font at size 16, the same size as the entry and editor text. Colour is left to
    /// the two variants.
    /// </summary>
    private static Style FieldLabelBase
    {
        get => new StyleBuilder<Label>
        {
            [Label.FontFamilyProperty] = StaticResource.FontBodyRegular,
            [Label.FontSizeProperty] = 16,
        };
    }

    /// <summary>
    /// Field label text in the outlined input text colour.
    /// </summary>
    public static Style FieldLabelNormal
    {
        get => new StyleBuilder<Label>(FieldLabelBase)
        {
            [Label.TextColorProperty] = StaticResource.InputOutlinedTextColor,
        };
    }

    /// <summary>
    /// The error label uses the outlined border error colour for its text, so the label matches the
    /// border of an outlined input in error.
    /// </summary>
    public static Style FieldLabelError
    {
        get => new StyleBuilder<Label>(FieldLabelBase)
        {
            [Label.TextColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
        };
    }
}
