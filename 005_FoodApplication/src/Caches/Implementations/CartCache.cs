/*
 * Holds in-memory cart state as plain settable properties that callers read and write directly.
 * Its one method is a guard that throws MustCreateCartException while WasCartCreated is false.
 */
using System.Collections.Generic;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Products;
using Food.Definitions.Exceptions;

namespace Food.Application.Caches.Implementations;

public class CartCache : ICartCache
{
    public List<ProductViewModel> QuickShopProducts { get; set; }
    public List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> OffersViewProducts { get; set; }
    public int TotalProductCount { get; set; }
    public int TotalDifferentProductCount { get; set; }
    public DeliveryInfoViewModel DeliveryServiceInfo { get; set; }
    public bool WasCartCreated { get; set; }
    public bool IsForceReload { get; set; }
    public long ContextStoreId { get; set; }

    /// <summary>
    /// Returns normally once WasCartCreated is true; the flag is never set here, only by whoever
    /// writes the property.
    /// </summary>
    public void CheckWasCartCreated()
    {
        if (!WasCartCreated)
        {
            throw new MustCreateCartException();
        }
    }
}
