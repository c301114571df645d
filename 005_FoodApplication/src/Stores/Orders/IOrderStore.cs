/*
 * Pairs a notifying read-only order view with a writeable one that re-declares completed, current
 * and previous orders with setters, so consumers typed to the read interface cannot replace them.
 */
using System.ComponentModel;
using Food.Application.Services.Models;
using Food.Application.ViewModels.Orders;

namespace Food.Application.Stores.Orders;

public interface IOrderStore : INotifyPropertyChanged
{
    CompletedOrdersModel CompletedOrders { get; }
    IReadOnlyList<OrderViewModel> CurrentOrders { get; }
    IReadOnlyList<OrderViewModel> PreviousOrders { get; }
}

public interface IWriteableOrderStore : IOrderStore, INotifyPropertyChanged
{
    new CompletedOrdersModel CompletedOrders { get; set; }
    new IReadOnlyList<OrderViewModel> CurrentOrders { get; set; }
    new IReadOnlyList<OrderViewModel> PreviousOrders { get; set; }
}
