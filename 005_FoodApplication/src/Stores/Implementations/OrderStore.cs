/*
 * Keeps the user's order lists as observable state written through IWriteableOrderStore: current
 * orders, previous orders, and completed orders grouped by page number. Each setter swaps in the
 * new value and raises a change notification only when it differs from the stored one.
 */
using Food.Application.Services.Models;
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Orders;
using JalbeRa.ViewModels;
using System.Collections.Generic;

namespace Food.Application.Stores.Implementations;

/// <summary>
/// Defines the <see cref="OrderStore" />.
/// </summary>
public class OrderStore : BaseViewModel, IWriteableOrderStore
{
    private CompletedOrdersModel _completedOrders;

    private IReadOnlyList<OrderViewModel> _currentOrders;

    private IReadOnlyList<OrderViewModel> _previousOrders;

    /// <inheritdoc />.
    public CompletedOrdersModel CompletedOrders
    {
        get => _completedOrders;
        set
        {
            // The comparison here is by reference, so changing a held list or model in place
            // raises nothing; assign a new instance to notify listeners.
            if (value != _completedOrders)
            {
                _completedOrders = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <inheritdoc />.
    public IReadOnlyList<OrderViewModel> CurrentOrders
    {
        get => _currentOrders;
        set
        {
            if (value != _currentOrders)
            {
                _currentOrders = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <inheritdoc />.
    public IReadOnlyList<OrderViewModel> PreviousOrders
    {
        get => _previousOrders;
        set
        {
            if (value != _previousOrders)
            {
                _previousOrders = value;
                RaisePropertyChanged();
            }
        }
    }
}
