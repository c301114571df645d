/*
 * Holds cart state entirely as read-write properties, so any holder can read and overwrite product
 * lists, counts, delivery info and flags; the single method takes no input and returns nothing.
 */
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Products;

namespace Food.Application.Caches
{
    public interface ICartCache
    {
        List<ProductViewModel> QuickShopProducts { get; set; }

        List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> OffersViewProducts { get; set; }

        int TotalProductCount { get; set; }
        int TotalDifferentProductCount { get; set; }
        DeliveryInfoViewModel DeliveryServiceInfo { get; set; }
        bool WasCartCreated { get; set; }
        bool IsForceReload { get; set; }
        long ContextStoreId { get; set; }
        void CheckWasCartCreated();
    }
}
