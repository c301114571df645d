/*
 * Binds each shared resource, style and theme interface to this brand's implementation through the
 * MAUI DependencyService, so code that asks DependencyService for one of these interfaces receives
 * the classes in this assembly. Inject must run before any such lookup; until it does, those
 * interfaces do not resolve to anything from here.
 */
using Food.Resources.Fonts;
using Food.Resources.BranoZo.Palette;
using Food.Resources.BranoZo.Services.Implementations;
using Food.Resources.BranoZo.Theme;
using Food.Resources.Palette;
using Food.Resources.Services;
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Resources.BranoZo;

public static class DependencyInjection
{
    /// <summary>
    /// Only registers types; no instance is created here, because DependencyService builds each
    /// implementation when it is first requested. The grouping comments are for reading only, and
    /// the order of the registrations creates no dependency between them.
    /// </summary>
    public static void Inject()
    {
        //Colors
        DependencyService.Register<IColorPaletteService, ColorPaletteService>();

        //Styles
        DependencyService.Register<IDefaultStyleService, DefaultStyleService>();

        //Services
        DependencyService.Register<IIconService, IconService>();
        DependencyService.Register<IImageBackgroundService, ImageBackgroundService>();
        DependencyService.Register<ILogoService, LogoService>();
        DependencyService.Register<IShapeService, ShapeService>();

        DependencyService.Register<ITagService, TagService>();
        DependencyService.Register<IFontService, FontService>();
        DependencyService.Register<ICustomIcons, CustomIcons>();
        DependencyService.Register<IAislesService, AislesService>();
        

        //Theme
        DependencyService.Register<IButtonTheme, ButtonTheme>();
        DependencyService.Register<IOffersView_HeaderTheme, OffersView_HeaderTheme>();
        DependencyService.Register<ILoyaltyDashboard_AnonymousTheme, LoyaltyDashboard_AnonymousTheme>();
        DependencyService.Register<IReceiptsViewTheme, ReceiptsViewTheme>();
        DependencyService.Register<ISearchBarTheme, SearchBarTheme>();
        DependencyService.Register<IProductTilesTheme, ProductTilesTheme>();
        DependencyService.Register<IAislesTheme, AislesTheme>();
        DependencyService.Register<IMapTheme, MapTheme>();
    }
}
