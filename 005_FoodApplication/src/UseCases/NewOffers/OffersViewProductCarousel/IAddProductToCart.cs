/*
 * Async contract accepting any enumerable of OffersViewProductViewModel, so one call receives
 * several products; it completes without a result and requires a token.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IAddProductToCart
{
    Task ExecuteAsync(IEnumerable<OffersViewProductViewModel> products, CancellationToken cancellationToken);
}
