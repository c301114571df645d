/*
 * Synchronous contract taking a DeliveryInfoViewModel and an old store name and returning a
 * boolean.
 */
using Food.Application.ViewModels.Carts;

namespace Food.Application.UseCases.Cart;

public interface ICheckIfDeliveryStoreChange
{
    bool Execute(DeliveryInfoViewModel deliveryInfoViewModel, string oldStoreName);
}
