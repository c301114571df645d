/*
 * Shows up to three previous orders on the dashboard for non-members. It reads them from the
 * shared order store, resolved through DependencyService. It subscribes at construction and
 * re-raises its list and flag whenever the store reports a new order list.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Microsoft.Maui.Controls;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account.IxviNia;

public class LoyaltyDashboardNotMemberIxviNiaViewModel : BaseViewModel
{
    private static IOrderStore _orderStore => DependencyService.Get<IOrderStore>();

    public LoyaltyDashboardNotMemberIxviNiaViewModel()
    {
        _orderStore.PropertyChanged += OnPropertyChanged;
    }

    /// <summary>
    /// Takes only the first three orders and copies them into a new list on every read; null passes
    /// through when the store has none.
    /// </summary>
    public IReadOnlyList<OrderViewModel> PreviousOrders => _orderStore.PreviousOrders?.Take(3).ToList();
    /// <summary>
    /// False both for a missing list and an empty one.
    /// </summary>
    public bool HasPreviousOrders => PreviousOrders != null && PreviousOrders.Any();

    private void OnPropertyChanged
(object sender, PropertyChangedEventArgs e)
    {
        // Only PreviousOrders changes matter here, since both bound properties derive from that
        // store value alone.
        if (e.PropertyName == nameof(IOrderStore.PreviousOrders))
        {
            RaisePropertyChanged(nameof(PreviousOrders));
            RaisePropertyChanged(nameof(HasPreviousOrders));
        }
    }
}
