/*
 * Async contract returning an OffersViewAdCarouselViewModel; apart from the required cancellation
 * token, it takes no input.
 */
using Food.Application.ViewModels.Offers.OffersViewAdCarouselViewModel;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IGetOffersViewAds
{
    Task<OffersViewAdCarouselViewModel> ExecuteAsync(CancellationToken cancellationToken);
}
