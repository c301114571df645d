/*
 * Holds the data side of the aisles tab. On appearing it refreshes the cart count and, while
 * RootAisles is still null, fetches the root aisles and the whole aisle tree. It then publishes
 * the roots and their first four as bindable lists and hands the tree to the deep-link service.
 * Aisle taps carry the aisle id as iteration metadata, and OpenAisleAsync looks that id up in the
 * stored tree to push an AisleView. The tree field is shared state that both deep links and taps
 * depend on.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Aisles;
using Food.Application.ViewModels.Aisles;
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;

namespace Food.Views.AislesViews;

/// <summary>
/// The aisles tab: the store's aisles (the first ones as its popular aisles) and their tree, which the deep links
/// to an aisle use; an aisle opens its sub-aisles (without online grocery the app has no tree: an aisle opens nothing).
/// </summary>
public partial class AislesView
{
    private const int PopularAislesCount = 4;

    private static IGetRootAisles _getRootAisles => DependencyService.Get<IGetRootAisles>();
    private static IGetAllAisles _getAllAisles => DependencyService.Get<IGetAllAisles>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
    private static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();

    public static readonly BindableProperty PopularSearchesProperty = BindableProperty.Create(
        nameof(PopularSearches), typeof(IReadOnlyList<AisleViewModel>), typeof(AislesView));

    public static readonly BindableProperty RootAislesProperty = BindableProperty.Create(
        nameof(RootAisles), typeof(IReadOnlyList<AisleViewModel>), typeof(AislesView));

    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(
        nameof(TotalProductCount), typeof(string), typeof(AislesView), "0");

    /// <summary>
    /// Starts as an empty list rather than null, so a tap before the first load finds no aisle and
    /// opens nothing.
    /// </summary>
    private IReadOnlyList<AisleTreeViewModel> _aisleTree = [];

    public IAppContext AppContext => _appContext;

    public IReadOnlyList<AisleViewModel> PopularSearches
    {
        get => (IReadOnlyList<AisleViewModel>)GetValue(PopularSearchesProperty);
        set => SetValue(PopularSearchesProperty, value);
    }

    public IReadOnlyList<AisleViewModel> RootAisles
    {
        get => (IReadOnlyList<AisleViewModel>)GetValue(RootAislesProperty);
        set => SetValue(RootAislesProperty, value);
    }

    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    protected override async Task OnCustomAppearing()
    {
        // Refreshed on every appearing, before the one-time load check, so the count follows cart
        // changes made elsewhere. It is stored as text because the bindable property is a string
        // whose default is "0".
        TotalProductCount = _cartCache.TotalProductCount.ToString();
        // Loaded once: a load that failed (offline) is tried again the next time the tab appears.
        if (RootAisles is not null)
            return;

        await UseLoadingAsync(async () =>
        {
            var roots = await _getRootAisles.ExecuteAsync(_cancellationToken);
            // The tree goes into a plain field assigned off the UI thread; only the bindable lists
            // below are set on the main thread.
            _aisleTree = await _getAllAisles.ExecuteAsync(_cancellationToken);
            await UseMainThreadAsync(() =>
            {
                // With 10 roots, PopularSearches gets the first 4 and RootAisles all 10; with 3
                // roots, both hold the same 3. Setting RootAisles to a non-null list is what skips
                // the load on later appearings.
                PopularSearches = roots.Take(PopularAislesCount).ToList();
                RootAisles = roots;
            });
        });

        // Reached only on appearings that found RootAisles null, after the load block, and it
        // receives the tree stored there.
        await _deepLinkService.HandleAppLinkNavigation(_aisleTree);
    }

    private object LoadRootAisleTemplate() => CreateAisleTemplate().CreateContent();

    /// <summary>
    /// Builds the same template as the root one; only the popular aisles differ for SyveLin.
    /// </summary>
    private object LoadSyveLinRootAisleTemplate() => CreateAisleTemplate().CreateContent();

    private object LoadPopularAisleTemplate() => CreatePopularAisle(isLabelImage: true);

    private object LoadSyveLinPopularAisleTemplate() => CreatePopularAisle(isLabelImage: false);

    /// <summary>
    /// A popular aisle: its glyph (or, for SyveLin, its picture) in a button.
    /// </summary>
    private Food.Components.AisleButton CreatePopularAisle(bool isLabelImage)
    {
        // The two flags are always opposite: isLabelImage true gives a label image and no icon,
        // and false gives an icon.
        var button = new Food.Components.AisleButton
        {
            FrameBackgroundColor = StaticResource.WhiteColor,
            IsLabelImage = isLabelImage,
            HasIcon = !isLabelImage,
            IconHeightRequest = 68,
        };
        // The aisle id is stored as iteration metadata so the click handler can read it back from
        // the button itself.
        button.SetBinding(Metadata.IterationObjectProperty, new Binding(nameof(AisleViewModel.Id)));
        button.SetBinding(Food.Components.AisleButton.IconProperty, new Binding(nameof(AisleViewModel.Glyph)));
        button.SetBinding(Food.Components.AisleButton.AisleTextColorProperty, new Binding(nameof(AisleViewModel.GlyphColor)));
        button.SetBinding(Food.Components.AisleButton.TextProperty, new Binding(nameof(AisleViewModel.Name)));
        // The id is read back with an as-cast, so a value that is not a string reaches
        // OpenAisleAsync as null.
        button.Clicked += async aisleButton => await OpenAisleAsync(Metadata.GetIterationObject(aisleButton) as string);
        return button;
    }

    /// <summary>
    /// Event handler for other aisle buttons that carry the same id metadata; it is async void
    /// because it is an event handler.
    /// </summary>
    private async void AisleButton_Clicked(object sender, EventArgs e) =>
        await OpenAisleAsync(Metadata.GetIterationObject((BindableObject)sender) as string);

    private Task OpenAisleAsync(string aisleId) =>
        HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            // Only the tree is searched, not the root lists, so an id missing from the tree opens
            // nothing. This includes any tap made before the tree has loaded.
            if (_aisleTree?.FirstOrDefault(x => x.Id == aisleId) is { } aisle)
                await InnerNavigation.PushAsync(new AisleView(aisle, StaticResource.GetAisleBackground(aisleId)), true);
        }));
}
