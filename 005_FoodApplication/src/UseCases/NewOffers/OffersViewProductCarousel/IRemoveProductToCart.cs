/*
 * Async contract that takes one OffersViewProductViewModel and returns a product of the same type,
 * unlike IAddProductToCart, which returns nothing.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IRemoveProductToCart
{
    Task<OffersViewProductViewModel> ExecuteAsync(OffersViewProductViewModel product, CancellationToken cancellationToken);
}
