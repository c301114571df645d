/*
 * Async contract returning a DeliveryNotificationViewModel; the token comes first, and loadCart,
 * defaulting to false, follows it.
 */
using Food.Application.ViewModels.Offers.Header;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.Header;

public interface IGetDeliveryNotification
{
    Task<DeliveryNotificationViewModel> ExecuteAsync(CancellationToken cancellationToken, bool loadCart = false);
}
