/*
 * Synchronous contract with no inputs that returns a DeliveryInfoViewModel directly.
 */
using Food.Application.ViewModels.Carts;

namespace Food.Application.UseCases.Cart;

public interface IGetDeliveryServiceInfo
{
    DeliveryInfoViewModel Execute();
}
