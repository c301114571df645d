/*
 * Supplies the Valrolia brand colours for the shared palette interface. The constructor fixes the
 * two stored colours. Every other member here is an expression-bodied property that is recomputed
 * on each read, and most of them read another palette member through the interface. Changing a
 * base colour therefore carries into every property that derives from it.
 */
using Food.Resources.Palette;
using Microsoft.Maui.Graphics;

namespace Food.Resources.Valrolia.Palette;

public partial class ValroliaColorPalette : IColorPalette
{
    /// <summary>
    /// Only PrimaryRed and Success are set here. The other colours read below come from the
    /// interface.
    /// </summary>
    public ValroliaColorPalette()
    {
        PrimaryRed = Color.FromArgb("#D81E05");
        Success = Color.FromArgb("#34872C");
    }
    
    /// <summary>
    /// Checked switch tracks and Android switch thumbs both follow Success, which the constructor
    /// sets.
    /// </summary>
    public Microsoft.Maui.Graphics.Color TrackChecked => (this as IColorPalette).Success;
    public Microsoft.Maui.Graphics.Color SwitchThumbCheckedAndroid => (this as IColorPalette).Success;

    public string LoadingScreenImageSource => "valrolia_logo";
    
    /// <summary>
    /// The cast is what lets the class reach interface-supplied members such as Background, which
    /// are not declared on the class itself.
    /// </summary>
    public Microsoft.Maui.Graphics.Color HeaderAislesBackground => (this as IColorPalette).Background;
    
    public Microsoft.Maui.Graphics.Color OffersViewBackgroundColor => (this as IColorPalette).LightBackground;
    
    public Microsoft.Maui.Graphics.Color OffersViewStatusBarColor => (this as IColorPalette).White;
    
    public Microsoft.Maui.Graphics.Color CartIndicatorBackgroundColor => (this as IColorPalette).White;
    
    public Microsoft.Maui.Graphics.Color CartIndicatorTextColor => (this as IColorPalette).NavigationBarNavigationIcon;
    
    public Microsoft.Maui.Graphics.Color CartIndicatorBadgeBackgroundColor => (this as IColorPalette).NavigationBarNavigationIcon;
    
    public Microsoft.Maui.Graphics.Color CartIndicatorBadgeTextColor => (this as IColorPalette).White;

    public Microsoft.Maui.Graphics.Color SearchBarHeaderBackgroundColor => (this as IColorPalette).White;
    
    public Microsoft.Maui.Graphics.Color SearchBarHeaderTextColor => (this as IColorPalette).TopMenuText;
    
    public Microsoft.Maui.Graphics.Color IncrementalInputBackgroudColor => (this as IColorPalette).DisabledLight;
    
    public Microsoft.Maui.Graphics.Color IncrementalInputBorderColor => Microsoft.Maui.Graphics.Colors.Transparent;
    
    /// <summary>
    /// Red repeats PrimaryRed's hex literal separately, so editing one leaves the other unchanged.
    /// </summary>
    public Microsoft.Maui.Graphics.Color Red => Color.FromArgb("#D81E05");

    public Color PrimaryRed { get; }

    public Color Success { get; }

    /// <summary>
    /// Reads the constructor's PrimaryRed value back through the interface.
    /// </summary>
    public Color BottomMenuTextColor => (this as IColorPalette).PrimaryRed;
}
