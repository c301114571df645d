/*
 * Async contract taking a SKU, a variant id and a tracking items list name and returning an
 * OfferViewProductVarietiesViewModel; the cancellation token is required.
 */
using Food.Application.ViewModels.Offers.OffersViewProductVarietiesDrawer;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel;

public interface IGetOffersViewProductVariants
{
    Task<OfferViewProductVarietiesViewModel> ExecuteAsync(string sku, string variantId, string trackingItemsListName, CancellationToken cancellationToken);
}
