/*
 * Async contract taking a product view model and its original quantity and returning an
 * OffersViewProductViewModel; the cancellation token is required.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IUpdateProductToCart
{
    Task<OffersViewProductViewModel> ExecuteAsync(OffersViewProductViewModel product, int originalQuantity, CancellationToken cancellationToken);
}
