/*
 * Async contract with the same shape as IToggleProductInFavourites but for
 * OffersViewProductViewModel; it requires a token and returns no result.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IToggleOffersViewProductInFavourites
{
    Task ExecuteAsync(OffersViewProductViewModel product, CancellationToken cancellationToken);
}
