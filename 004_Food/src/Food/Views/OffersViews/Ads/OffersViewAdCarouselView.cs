using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Application.ViewModels.Offers.OffersViewAdCarouselViewModel;
using Food.Services;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.Ads;

/// <summary>
/// The ads of the offers feed: loaded for the user's store and shown in the ad carousel; an ad opens its page.
/// The section hides itself when there is no ad left to show.
/// </summary>
public class OffersViewAdCarouselView : CustomContentView
{
    private static IGetOffersViewAds _getOffersViewAds => DependencyService.Get<IGetOffersViewAds>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    private readonly AdCarousel _carousel = new();

    public OffersViewAdCarouselView()
    {
        _carousel.Clicked += async (sender, _) => await HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            if (sender is Food.Application.ViewModels.Coupons.AdViewModel { Link: { } link })
                await InnerNavigation.PushAsync(_webViewService.GetAdsWebView(link), true);
        }));
        Content = _carousel;
    }

    public OffersViewAdCarouselViewModel Vm { get; private set; } = new();

    protected override Task OnCustomAppearing() => _firstTimeForInstance ? UseLoadingAsync(LoadAsync) : Task.CompletedTask;

    public new Task OnRefreshRequested() => UseLoadingAsync(LoadAsync);

    private async Task LoadAsync()
    {
        var vm = await _getOffersViewAds.ExecuteAsync(_cancellationToken);
        await UseMainThreadAsync(() =>
        {
            Vm = vm;
            _carousel.Ads = vm.Ads;
            IsVisible = vm.IsCollectionVisible;
        });
    }
}
