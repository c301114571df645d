/*
 * Registers this resource set's implementations of the shared service and theme interfaces with
 * MAUI's DependencyService. Code that later resolves one of these interfaces then gets the class
 * defined in this library. Inject has to run before anything asks DependencyService for these
 * interfaces. The ButtonTheme and IButtonTheme aliases choose the local implementation and the
 * shared interface, because both namespaces are imported.
 */
using JalbeRa.Services;
using Food.Resources.Fonts;
using Food.Resources.Palette;
using Food.Resources.Services;
using Food.Resources.SyveLin.Palette;
using Food.Resources.SyveLin.Services.Implementations;
using Food.Resources.SyveLin.Theme;
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using ButtonTheme = Food.Resources.SyveLin.Theme.ButtonTheme;
using IButtonTheme = Food.Resources.Theme.IButtonTheme;

namespace Food.Resources.SyveLin
{
    public static class DependencyInjection
    {
        /// <summary>
        /// Each Register call maps an interface to its concrete type. By default
        /// DependencyService.Get returns one shared instance per interface, created on first
        /// request.
        /// </summary>
        public static void Inject()
        {
            // Services
            DependencyService.Register<IColorPaletteService, ColorPaletteService>();
            DependencyService.Register<IDefaultStyleService, DefaultStyleService>();
            DependencyService.Register<IIconService, IconService>();
            DependencyService.Register<IImageBackgroundService, ImageBackgroundService>();
            DependencyService.Register<ILogoService, LogoService>();
            DependencyService.Register<IShapeService, ShapeService>();
            DependencyService.Register<ITagService, TagService>();
            DependencyService.Register<IFontService, FontService>();
            DependencyService.Register<ICustomIcons, CustomIcons>();
            DependencyService.Register<IAislesService, AislesService>();

            // Themes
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
}
