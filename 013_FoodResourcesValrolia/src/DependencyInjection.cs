/*
 * Registers this brand's implementations of the shared palette, style, service and theme
 * interfaces with the MAUI DependencyService, mapping each interface to one concrete type. Inject
 * has to run before any consumer calls DependencyService.Get for these interfaces.
 * ReceiptsViewTheme, for example, fetches ILogoService on demand and depends on the registration
 * made here.
 */
using Food.Resources.Fonts;
using Food.Resources.Valrolia.Palette;
using Food.Resources.Valrolia.Services.Implementations;
using Food.Resources.Valrolia.Theme;
using Food.Resources.Palette;
using Food.Resources.Services;
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Resources.Valrolia;

public static class DependencyInjection
{
    public static void Inject()
    {
        DependencyService.Register<IColorPaletteService, ColorPaletteService>();
        DependencyService.Register<IDefaultStyleService, DefaultStyleService>();

        // *** Services ***
        DependencyService.Register<IIconService, IconService>();
        DependencyService.Register<IImageBackgroundService, ImageBackgroundService>();
        DependencyService.Register<ILogoService, LogoService>();
        DependencyService.Register<IShapeService, ShapeService>();
        DependencyService.Register<ITagService, TagService>();
        DependencyService.Register<IFontService, FontService>();
        // *** Custom-Icons ***
        DependencyService.Register<ICustomIcons, CustomIcons>();
        // *** CustomView-Services ***
        DependencyService.Register<IAislesService, AislesService>();

        // *** Theme ***
        DependencyService.Register<IButtonTheme, ButtonTheme>();
        // Each theme interface from Food.Resources.Theme maps to the class of the same name in
        // Food.Resources.Valrolia.Theme.
        DependencyService.Register<IOffersView_HeaderTheme, OffersView_HeaderTheme>();
        DependencyService.Register<ILoyaltyDashboard_AnonymousTheme, LoyaltyDashboard_AnonymousTheme>();
        DependencyService.Register<IReceiptsViewTheme, ReceiptsViewTheme>();
        DependencyService.Register<ISearchBarTheme, SearchBarTheme>();
        DependencyService.Register<IProductTilesTheme, ProductTilesTheme>();
        DependencyService.Register<IAislesTheme, AislesTheme>();
        DependencyService.Register<IMapTheme, MapTheme>();
    }
}
