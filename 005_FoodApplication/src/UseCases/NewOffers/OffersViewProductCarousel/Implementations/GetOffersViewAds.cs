/*
 * Fetches ads from the ads service on a thread-pool task and wraps the first result in an ad
 * carousel view model.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Coupons;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class GetOffersViewAds : IGetOffersViewAds {
    static IAdsService _adsService => DependencyService.Get<IAdsService>();
    
    public async Task<ViewModels.Offers.OffersViewAdCarouselViewModel.OffersViewAdCarouselViewModel> ExecuteAsync(CancellationToken cancellationToken){

        return await Task.Run(async () => {
            var offersViewAdCarouselViewModel = new ViewModels.Offers.OffersViewAdCarouselViewModel.OffersViewAdCarouselViewModel();

            var results = await _adsService.GetAds(cancellationToken);

            // With no results the empty view model built above is returned; otherwise only the
            // first result becomes Ads and any others are dropped.
            if (results.Any()) {
                offersViewAdCarouselViewModel = new ViewModels.Offers.OffersViewAdCarouselViewModel.OffersViewAdCarouselViewModel {
                    Ads = results.First(),
                };
            }

            return offersViewAdCarouselViewModel;

        }, cancellationToken);
    }
}
