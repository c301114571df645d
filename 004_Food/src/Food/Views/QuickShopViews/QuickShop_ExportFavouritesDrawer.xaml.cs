/*
 * A bottom drawer that lets the user export either all their favourite products or only the
 * checked ones. The constructor takes one snapshot of both lists from the favourites view model,
 * flattening the groups first when favourites are grouped. The two labels put the list sizes into
 * resource text. Each button handler runs inside HandleExceptionAsync and UseLockAsync, does
 * nothing if its list is empty, and otherwise logs a tracking event and passes a title and the
 * list to the export service.
 */
using Food.Application.Services;
using Food.Application.UseCases.Favourites;
using Food.Application.ViewModels.QuickShop;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Food.Views.QuickShopViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class QuickShop_ExportFavouritesDrawer : Components.BottomDrawer
{
    /// <summary>
    /// Both lists are built with ToList in the constructor, so checks changed later in the view
    /// model are not reflected here.
    /// </summary>
    public IReadOnlyList<Application.ViewModels.Products.ProductViewModel> AllFavourites { get; }
    public IReadOnlyList<Application.ViewModels.Products.ProductViewModel> SelectedFavourites { get; }

    /// <summary>
    /// Both services are looked up from DependencyService on every access; they are not cached.
    /// </summary>
    private static IExportProductList _exportList => DependencyService.Get<IExportProductList>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    /// <summary>
    /// The count replaces the "{count}" placeholder; for example, 3 favourites puts "3" where the
    /// placeholder was.
    /// </summary>
    public string AllFavouritesLabel => QuickShopTextResource.Connected_Favourites_AllMyFavourites.Replace("{count}", AllFavourites.Count.ToString());
    public string SelectedFavouritesLabel => QuickShopTextResource.Connected_Favourites_MySelectedFavourites.Replace("{count}", SelectedFavourites.Count.ToString());

    public QuickShop_ExportFavouritesDrawer(QuickShopFavouritesViewModel quickShopFavouritesVm)
    {
        if (quickShopFavouritesVm.IsGroupedFavourites)
        {
            // When GroupedFavourites is null, the result is an empty list, so Count and Any never
            // meet null.
            AllFavourites = quickShopFavouritesVm.GroupedFavourites?.SelectMany(x => x.Products).Select(x => x.Product).ToList()
                            ?? new List<Application.ViewModels.Products.ProductViewModel>(0);
            // Only products whose IsChecked is true at construction time are kept.
            SelectedFavourites = quickShopFavouritesVm.GroupedFavourites?.SelectMany(x => x.Products.Where(y => y.IsChecked)).Select(x => x.Product).ToList()
                                 ?? new List<Application.ViewModels.Products.ProductViewModel>(0);
        }
        else
        {
            AllFavourites = quickShopFavouritesVm.AllFavourites?.Select(x => x.Product).ToList()
                            ?? new List<Application.ViewModels.Products.ProductViewModel>(0);
            SelectedFavourites = quickShopFavouritesVm.AllFavourites?.Where(y => y.IsChecked).Select(y => y.Product).ToList()
                                 ?? new List<Application.ViewModels.Products.ProductViewModel>(0);
        }

        // The lists are set before InitializeComponent, so anything bound while it runs sees their
        // final counts.
        InitializeComponent();
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            // Track page hit
            _trackingService.TrackQuickShopExportPage(GetType());

            await base.OnCustomAppearing();
        });
    }

    private async void FavouritesExportButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // An empty list returns before tracking, so no event is logged and nothing is
                // exported.
                if (!AllFavourites.Any())
                {
                    return;
                }

                // Track click
                _trackingService.TrackQuickShopExportAllFavorites(GetType());

                await _exportList.ExecuteAsync(QuickShopTextResource.ExportProductList_MyFavourites, AllFavourites);
            });
        });
    }

    private async void CheckedFavouritesExportButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Same guard as the export-all handler, applied to the checked subset.
                if (!SelectedFavourites.Any())
                {
                    return;
                }

                // Track click
                _trackingService.TrackQuickShopExportSelectedFavorite(GetType());

                await _exportList.ExecuteAsync(QuickShopTextResource.ExportProductList_MySelectedFavourites, SelectedFavourites);
            });
        });
    }
}
