/*
 * Exposes a short list of the order store's previous orders to a loyalty dashboard and keeps
 * bindings current. The store is fetched from the dependency service on every access. The
 * constructor subscribes to the store's PropertyChanged event, so views refresh when the store
 * replaces its list.
 */
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Orders;
using JalbeRa.ViewModels;
using System.ComponentModel;

namespace Food.Application.ViewModels.Account
{
    public class LoyaltyDashboardAirMilesViewModel : BaseViewModel
    {
        #region Private Fields


        private static IOrderStore _orderStore => DependencyService.Get<IOrderStore>();

        #endregion
        #region Construction

        public LoyaltyDashboardAirMilesViewModel()
        {
            _orderStore.PropertyChanged += OnPropertyChanged;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Each read builds a new list holding at most the first three orders; a null store list
        /// gives null here, not an empty list.
        /// </summary>
        public IReadOnlyList<OrderViewModel> PreviousOrders => _orderStore.PreviousOrders?.Take(3).ToList();

        public bool HasPreviousOrders => PreviousOrders != null && PreviousOrders.Any();

        #endregion

        #region Private Methods

        /// <summary>
        /// Only a PreviousOrders change is relayed; the store's other property names are ignored.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case nameof(IOrderStore.PreviousOrders):
                    RaisePropertyChanged(nameof(PreviousOrders));
                    RaisePropertyChanged(nameof(HasPreviousOrders));
                    break;
            }
        }

        #endregion
    }
}
