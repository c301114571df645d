using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.PlatformConfiguration;
using JalbeRa.Enums;
using JalbeRa.Services;

namespace JalbeRa.Controls;

// Styled Button class that adds extended Properties,
// with non-ambiguous naming for (multi-color) gradients,
// and text color on different button states.
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomButton : Button
{
    /// <summary>
    /// Resolved through DependencyService on every access, so it yields null when no
    /// IDefaultStyleService is registered. Callers must allow for that.
    /// </summary>
    protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
    
    /// <summary>
    /// Applies the registered default style at construction. Because it runs before any XAML
    /// attributes are set, a Style assigned in markup afterwards replaces this one.
    /// </summary>
    public CustomButton()
    {
        // The null-conditional call means a missing service leaves the button with Button's own
        // styling instead of throwing.
        var style = _defaultStyleService?.GetDefaultStyle<CustomButton>(this);
        // A null result keeps the existing Style rather than clearing it.
        if (style != null)
        {
            Style = style;
        }
    }

    /// <summary>
    /// Every property change goes to the base first, so the new value is already stored when the
    /// handler reads it.
    /// </summary>
    protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
    {
        // The handler is notified only when it is a CustomButtonHandler; any other handler type
        // gets no extra call.
        base.OnPropertyChanged(propertyName);

#if ANDROID
        (Handler as CustomButtonHandler)?.OnPropertyChanged(propertyName);
#endif

        // While the shared lock is in use the button ignores taps.
        if (propertyName == nameof(IsLockInUse))
            InputTransparent = IsLockInUse;

        // This rebuild runs on iOS only. Other platforms get just the base and handler
        // notifications.
        if (DeviceInfo.Platform == DevicePlatform.iOS)
        {
            // The match is on the literal name, so a rename of Button.Text would silently stop
            // this branch from running.
            if (propertyName == "Text")
            {
                // Assigns a fresh ButtonContentLayout with the same position and spacing whenever
                // Text changes. The values stay the same and only the instance is new.
                ContentLayout = new Microsoft.Maui.Controls.Button.ButtonContentLayout(ContentLayout.Position, ContentLayout.Spacing);
            }
        }
    }

    // Button Default And Pressed View
    public static readonly BindableProperty BackgroundDisabledColorProperty = BindableProperty.Create(
        nameof(BackgroundDisabledColor), typeof(Color), typeof(CustomButton),
        DefaultResource.ButtonPrimaryBackgroundDisabledColor);

    // Defaults to the button's own background color
    public static readonly BindableProperty BackgroundPressedColorProperty = BindableProperty.Create(
        nameof(BackgroundPressedColor), typeof(Color), typeof(CustomButton),
        null,
        defaultValueCreator: button => (button as CustomButton).BackgroundColor);

    /// <summary>
    /// The bound value is cast to Color, so a binding must supply a Color or null.
    /// </summary>
    public Color BackgroundDisabledColor
    {
        get => (Color)GetValue(BackgroundDisabledColorProperty);
        set => SetValue(BackgroundDisabledColorProperty, value);
    }

    /// <summary>
    /// The default is computed from this button's BackgroundColor when the value is first needed,
    /// not when the property is registered.
    /// </summary>
    public Color BackgroundPressedColor
    {
        get => (Color)GetValue(BackgroundPressedColorProperty);
        set => SetValue(BackgroundPressedColorProperty, value);
    }

    /// <summary>
    /// The lock flag of the custom pages and views, bound to the button so that it ignores taps
    /// while their lock is in use.
    /// </summary>
    public static readonly BindableProperty IsLockInUseProperty = CustomContentPage.IsLockInUseProperty;

    public bool IsLockInUse
    {
        get => (bool)GetValue(IsLockInUseProperty);
        set => SetValue(IsLockInUseProperty, value);
    }

    // The Normal State background and border: the button's own BackgroundColor, BorderColor and
    // BorderWidth, under the names the styles and markup use beside the Disabled and Pressed ones.
    public static readonly BindableProperty BackgroundNormalColorProperty = BackgroundColorProperty;
    public static readonly BindableProperty BorderNormalColorProperty = BorderColorProperty;
    public static readonly BindableProperty BorderNormalWidthProperty = BorderWidthProperty;

    public Color BackgroundNormalColor
    {
        get => BackgroundColor;
        set => BackgroundColor = value;
    }

    public Color BorderNormalColor
    {
        get => BorderColor;
        set => BorderColor = value;
    }

    public double BorderNormalWidth
    {
        get => BorderWidth;
        set => BorderWidth = value;
    }

    // Button Default And Pressed Border, Border Properties
    public static readonly BindableProperty BorderDisabledColorProperty = BindableProperty.Create(
        nameof(BorderDisabledColor), typeof(Color), typeof(CustomButton),
        Colors.Transparent);


    // Defaults to the button's own border color
    public static readonly BindableProperty BorderPressedColorProperty = BindableProperty.Create(
        nameof(BorderPressedColor), typeof(Color), typeof(CustomButton),
        null,
        defaultValueCreator: button => (button as CustomButton).BorderColor);

    /// <summary>
    /// Like the pressed border colour, the default width is taken from this button's BorderWidth
    /// when first needed.
    /// </summary>
    public static readonly BindableProperty BorderPressedWidthProperty = BindableProperty.Create(
        nameof(BorderPressedWidth), typeof(double), typeof(CustomButton),
        null,
        defaultValueCreator: button => (button as CustomButton).BorderWidth);

    public static readonly BindableProperty BorderDisabledWidthProperty = BindableProperty.Create(
        nameof(BorderDisabledWidth), typeof(double), typeof(CustomButton),
        null);


    public Color BorderDisabledColor
    {
        get => (Color)GetValue(BorderDisabledColorProperty);
        set => SetValue(BorderDisabledColorProperty, value);
    }

    public Color BorderPressedColor
    {
        get => (Color)GetValue(BorderPressedColorProperty);
        set => SetValue(BorderPressedColorProperty, value);
    }

    /// <summary>
    /// The getter casts to double, so the stored value must be a double.
    /// </summary>
    public double BorderPressedWidth
    {
        get => (double)GetValue(BorderPressedWidthProperty);
        set => SetValue(BorderPressedWidthProperty, value);
    }

    public double BorderDisabledWidth
    {
        get => (double)GetValue(BorderDisabledWidthProperty);
        set => SetValue(BorderDisabledWidthProperty, value);
    }

    // Android Animated Highlight RippleColor
    public static readonly BindableProperty Android_HighlightColorProperty = BindableProperty.Create(
        nameof(Android_HighlightColor), typeof(Color), typeof(CustomButton),
        DefaultResource.ButtonPrimaryHighlightColor);

    /// <summary>
    /// The default highlight comes from the shared resources. Only the Android renderer is expected
    /// to read it.
    /// </summary>
    public Color Android_HighlightColor
    {
        get => (Color)GetValue(Android_HighlightColorProperty);
        set => SetValue(Android_HighlightColorProperty, value);
    }

    // Whether any rounded corners (radius), are set or not
    public static readonly BindableProperty RoundedCornersProperty = BindableProperty.Create(
        nameof(RoundedCorners), typeof(bool), typeof(CustomButton), false);

    /// <summary>
    /// This is a flag only; the radius itself is not set here.
    /// </summary>
    public bool RoundedCorners
    {
        get => (bool)GetValue(RoundedCornersProperty);
        set => SetValue(RoundedCornersProperty, value);
    }

    // Color of the shadow
    public static readonly BindableProperty ShadowColorProperty = BindableProperty.Create(
        nameof(ShadowColor), typeof(Color), typeof(CustomButton), DefaultResource.ShadowColor);

    /// <summary>
    /// This colour applies to the button shadow. The text shadow uses TextShadowColor.
    /// </summary>
    public Color ShadowColor
    {
        get => (Color)GetValue(ShadowColorProperty);
        set => SetValue(ShadowColorProperty, value);
    }

    // Whether the button has shadows
    public static readonly BindableProperty IOS_HasShadowProperty = BindableProperty.Create(
        nameof(IOS_HasShadow), typeof(bool), typeof(CustomButton), false);

    /// <summary>
    /// Off by default, so the other IOS_Shadow settings have no visible effect until this is true.
    /// </summary>
    public bool IOS_HasShadow
    {
        get => (bool)GetValue(IOS_HasShadowProperty);
        set => SetValue(IOS_HasShadowProperty, value);
    }

    // Blur radius of the shadow defined
    public static readonly BindableProperty IOS_ShadowRadiusProperty = BindableProperty.Create(
        nameof(IOS_ShadowRadius), typeof(float), typeof(CustomButton), 4f);

    /// <summary>
    /// The default blur is 4 units.
    /// </summary>
    public float IOS_ShadowRadius
    {
        get => (float)GetValue(IOS_ShadowRadiusProperty);
        set => SetValue(IOS_ShadowRadiusProperty, value);
    }

    // Offset of the shadow
    public static readonly BindableProperty IOS_ShadowOffsetProperty = BindableProperty.Create(
        nameof(IOS_ShadowOffset), typeof(Point), typeof(CustomButton), new Point(0, 2));

    /// <summary>
    /// The default offset (0, 2) moves the shadow 2 units down with no horizontal shift.
    /// </summary>
    public Point IOS_ShadowOffset
    {
        get => (Point)GetValue(IOS_ShadowOffsetProperty);
        set => SetValue(IOS_ShadowOffsetProperty, value);
    }

    // Opacity of the shadow
    public static readonly BindableProperty IOS_ShadowOpacityProperty = BindableProperty.Create(
        nameof(IOS_ShadowOpacity), typeof(float), typeof(CustomButton), 0.2f);

    /// <summary>
    /// The default 0.2 means the shadow is drawn at 20% opacity.
    /// </summary>
    public float IOS_ShadowOpacity
    {
        get => (float)GetValue(IOS_ShadowOpacityProperty);
        set => SetValue(IOS_ShadowOpacityProperty, value);
    }


    // Text Colors
    // The Normal State Color of the Button Text: the same property as TextColor, under the name the
    // styles and markup use beside TextDisabledColor and TextPressedColor.
    public static readonly BindableProperty TextNormalColorProperty = TextColorProperty;

    public Color TextNormalColor
    {
        get => TextColor;
        set => TextColor = value;
    }

    // The Disabled State Color of the Button Text
    public static readonly BindableProperty TextDisabledColorProperty = BindableProperty.Create(
        nameof(TextDisabledColor), typeof(Color), typeof(CustomButton), DefaultResource.ButtonPrimaryForegroundDisabledColor);

    // The Pressed State Color of the Button Text
    public static readonly BindableProperty TextPressedColorProperty = BindableProperty.Create(
        nameof(TextPressedColor), typeof(Color), typeof(CustomButton), DefaultResource.ButtonPrimaryForegroundPressedColor);

    /// <summary>
    /// Used in place of TextColor while the button is disabled.
    /// </summary>
    public Color TextDisabledColor
    {
        get => (Color)GetValue(TextDisabledColorProperty);
        set => SetValue(TextDisabledColorProperty, value);
    }

    /// <summary>
    /// Used in place of TextColor while the button is pressed.
    /// </summary>
    public Color TextPressedColor
    {
        get => (Color)GetValue(TextPressedColorProperty);
        set => SetValue(TextPressedColorProperty, value);
    }


    // Gradient Colors
    // Whether the button has a gradient on its text
    public static readonly BindableProperty TextHasGradientProperty = BindableProperty.Create(
        nameof(TextHasGradient), typeof(bool), typeof(CustomButton), false);

    // The orientation of the gradient
    public static readonly BindableProperty TextGradientOrientationProperty = BindableProperty.Create(
        nameof(TextGradientOrientation), typeof(TextGradientOrientationEnum), typeof(CustomButton),
        TextGradientOrientationEnum.Horizontal);

    // The starting color of the gradient
    public static readonly BindableProperty TextGradientStartColorProperty = BindableProperty.Create(
        nameof(TextGradientStartColor), typeof(Color), typeof(CustomButton), DefaultResource.BrandPrimary);

    // The ending color of the gradient
    public static readonly BindableProperty TextGradientEndColorProperty = BindableProperty.Create(
        nameof(TextGradientEndColor), typeof(Color), typeof(CustomButton), DefaultResource.BrandSecondary1);


    /// <summary>
    /// When false, the start, end and orientation gradient settings are ignored by intent and
    /// TextColor applies.
    /// </summary>
    public bool TextHasGradient
    {
        get => (bool)GetValue(TextHasGradientProperty);
        set => SetValue(TextHasGradientProperty, value);
    }

    /// <summary>
    /// Defaults to Horizontal, so the gradient runs from TextGradientStartColor to
    /// TextGradientEndColor across the width.
    /// </summary>
    public TextGradientOrientationEnum TextGradientOrientation
    {
        get => (TextGradientOrientationEnum)GetValue(TextGradientOrientationProperty);
        set => SetValue(TextGradientOrientationProperty, value);
    }

    public Color TextGradientStartColor
    {
        get => (Color)GetValue(TextGradientStartColorProperty);
        set => SetValue(TextGradientStartColorProperty, value);
    }

    public Color TextGradientEndColor
    {
        get => (Color)GetValue(TextGradientEndColorProperty);
        set => SetValue(TextGradientEndColorProperty, value);
    }


    // Text Shadow
    // Whether text has a shadow behind it
    public static readonly BindableProperty TextHasShadowProperty = BindableProperty.Create(
        nameof(TextHasShadow), typeof(bool), typeof(CustomButton), false);

    // The color of the text shadow
    public static readonly BindableProperty TextShadowColorProperty = BindableProperty.Create(
        nameof(TextShadowColor), typeof(Color), typeof(CustomButton), Colors.Black);

    /// <summary>
    /// Off by default. TextShadowColor, which defaults to black, matters only when this is true.
    /// </summary>
    public bool TextHasShadow
    {
        get => (bool)GetValue(TextHasShadowProperty);
        set => SetValue(TextHasShadowProperty, value);
    }

    public Color TextShadowColor
    {
        get => (Color)GetValue(TextShadowColorProperty);
        set => SetValue(TextShadowColorProperty, value);
    }


    // Text Underlined
    // Whether the Text is underlined or not
    public static readonly BindableProperty TextUnderlinedProperty = BindableProperty.Create(
        nameof(TextUnderlined), typeof(bool), typeof(CustomButton), false);

    /// <summary>
    /// Off by default. This is independent of the gradient and shadow settings.
    /// </summary>
    public bool TextUnderlined
    {
        get => (bool)GetValue(TextUnderlinedProperty);
        set => SetValue(TextUnderlinedProperty, value);
    }

    // Android has built in minimum sizes and paddings for buttons
    // this choice allows us to keep/remove them
    public static readonly BindableProperty Android_HasMinimalPaddingProperty = BindableProperty.Create(
       nameof(Android_HasMinimalPadding), typeof(bool), typeof(CustomButton), true);

    /// <summary>
    /// The default true keeps the platform's built-in minimum size and padding. Setting false asks
    /// the renderer to remove them.
    /// </summary>
    public bool Android_HasMinimalPadding
    {
        get
        {
            return (bool) GetValue(Android_HasMinimalPaddingProperty);
        }
        set
        {
            SetValue(Android_HasMinimalPaddingProperty, value);
        }
    }

    /// <summary>
    /// Both content alignments default to Center, so content is centred on both axes unless set.
    /// </summary>
    public static readonly BindableProperty VerticalContentAlignmentProperty = BindableProperty.Create(
       nameof(VerticalContentAlignment), typeof(TextAlignment), typeof(CustomButton), TextAlignment.Center);

    public static readonly BindableProperty HorizontalContentAlignmentProperty = BindableProperty.Create(
       nameof(HorizontalContentAlignment), typeof(TextAlignment), typeof(CustomButton), TextAlignment.Center);


    /// <summary>
    /// This uses TextAlignment (Start, Center, End) rather than LayoutOptions, and its meaning is
    /// up to the renderer.
    /// </summary>
    public TextAlignment VerticalContentAlignment
    {
        get
        {
            return (TextAlignment) GetValue(VerticalContentAlignmentProperty);
        }
        set
        {
            SetValue(VerticalContentAlignmentProperty, value);
        }
    }

    public TextAlignment HorizontalContentAlignment
    {
        get
        {
            return (TextAlignment) GetValue(HorizontalContentAlignmentProperty);
        }
        set
        {
            SetValue(HorizontalContentAlignmentProperty, value);
        }
    }


    /// <summary>
    /// Defaults to true, so on Android the image is aligned together with the text unless this is
    /// turned off.
    /// </summary>
    public static readonly BindableProperty Android_AlignImageWithTextProperty = BindableProperty.Create(nameof(Android_AlignImageWithText), typeof(bool), typeof(CustomButton), true);

    public bool Android_AlignImageWithText
    {
        get
        {
            return (bool)GetValue(Android_AlignImageWithTextProperty);
        }
        set
        {
            SetValue(Android_AlignImageWithTextProperty, value);
        }
    }
}
