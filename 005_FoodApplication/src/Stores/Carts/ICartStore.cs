/*
 * Pairs a cart view that raises property change notifications with a writeable one that
 * re-declares its members with setters; delivery info can already be set through the read view.
 */
using System.ComponentModel;
using Food.Application.ViewModels.Carts;

namespace Food.Application.Stores.Carts;

public interface ICartStore : INotifyPropertyChanged
{
    int TotalProductCount { get; }

    int TotalDifferentProductCount { get; }

    DeliveryInfoViewModel DeliveryServiceInfo { get; set; }

    bool WasCartCreated { get; }
}

public interface IWriteableCartStore : ICartStore, INotifyPropertyChanged
{
    new int TotalProductCount { get; set; }
    new int TotalDifferentProductCount { get; set; }
    new DeliveryInfoViewModel DeliveryServiceInfo { get; set; }
    new bool WasCartCreated { get; set; }
}
