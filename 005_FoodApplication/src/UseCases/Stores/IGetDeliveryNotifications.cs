/*
 * Declares a use case that takes separate anonymous and authenticated AsyncHandler callbacks, an
 * optional forceRefetch flag and a cancellation token. It returns a read-only collection of
 * delivery notification view models.
 */
using Food.Application.ViewModels.DeliveryNotifications;
using JalbeRa.Definitions.Services;

namespace Food.Application.UseCases.Stores;

public interface IGetDeliveryNotifications
{
    Task<IReadOnlyCollection<DeliveryNotificationViewModel>> ExecuteAsync(AsyncHandler anonymousAction,
        AsyncHandler authenticatedAction,
        bool forceRefetch = false, CancellationToken cancellationToken = default);
}
