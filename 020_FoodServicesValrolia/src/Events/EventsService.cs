/*
 * Gives the app's parts one place to announce store, loyalty, maintenance, offers-tutorial, cart,
 * coupon and web-view changes: each method raises its matching event, and does nothing when no
 * handler is subscribed. The three Task-returning methods await their handlers, falling back to a
 * finished task when there are none, so callers can always await them.
 */
using System.Threading.Tasks;
using Food.Definitions.Models.Tutorials;
using Food.Services.Events;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;

namespace Food.Services.Valrolia.Events
{
    public class EventsService : JalbeRaEventsService, IEventsService
    {
        public event AsyncHandler OnStoreChanged;
        public event AsyncHandler<OffersTutorialModel> OnCheckOffersTutorialsReady;
        public event AsyncHandler OnServerMaintenance;
        public event AsyncHandler OnLoyaltyChanged;
        public event Handler OnReloadWebView;
        public event Handler OnUpdateCart;
        public event Handler OnCouponChanged;

        /// <summary>
        /// The handlers receive the model, but this method returns void and does not await them,
        /// unlike the Task-returning methods below.
        /// </summary>
        public void CheckOffersTutorialsReady(OffersTutorialModel tutoModel) => OnCheckOffersTutorialsReady?.Invoke(tutoModel);
        public async Task StoreChangedAsync() => await (OnStoreChanged?.Invoke() ?? Task.CompletedTask);
        public async Task TriggerServerMaintenanceAsync() => await (OnServerMaintenance?.InvokeAsync() ?? Task.CompletedTask);
        public async Task LoyaltyChanged() => await (OnLoyaltyChanged?.Invoke() ?? Task.CompletedTask);
        public void ReloadWebView() => OnReloadWebView?.Invoke();
        public void UpdateCart() => OnUpdateCart?.Invoke();
        public void CouponChanged() => OnCouponChanged?.Invoke();
    }
}
