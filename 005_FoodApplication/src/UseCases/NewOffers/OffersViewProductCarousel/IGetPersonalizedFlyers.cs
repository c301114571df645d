/*
 * Async contract returning a List of OffersViewProductViewModel; the refresh and
 * firstTimeForInstance flags and the cancellation token are all required, with no defaults.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IGetPersonalizedFlyers
{
    Task<List<OffersViewProductViewModel>> ExecuteAsync(bool refresh, bool firstTimeForInstance, CancellationToken cancellationToken);
}
