/*
 * Returns the cart service's current delivery info as it is. The call runs synchronously, and the
 * service is resolved from DependencyService on each call.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Carts;
using JalbeRa;

namespace Food.Application.UseCases.Cart.Implementations
{
    [ImplementationOf(typeof(IGetDeliveryServiceInfo))]
    public class GetDeliveryServiceInfo : IGetDeliveryServiceInfo
    {
        private static Services.ICartService _cartService => DependencyService.Get<Services.ICartService>();
        public DeliveryInfoViewModel Execute()
        {
            return _cartService.GetDeliveryInfo();
        }
    }
}
