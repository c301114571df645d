/*
 * Store-specific event hub built on JalbeRaEventsService: each method raises its matching event.
 * The null-conditional call means raising an event with no subscribers does nothing. The async
 * methods await Task.CompletedTask when nobody is subscribed.
 */
using Food.Definitions.Models.Tutorials;
using Food.Services.Events;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;
using System.Threading.Tasks;

namespace Food.Services.BranoZo.Events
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

        public void CheckOffersTutorialsReady(OffersTutorialModel tutoType)
        {
            // The Task returned by the handlers is not awaited, so this returns without waiting
            // for subscribers.
            OnCheckOffersTutorialsReady?.Invoke(tutoType);
        }

        /// <summary>
        /// With several subscribers, invoking a multicast delegate returns only the last handler's
        /// Task, so only that one is awaited.
        /// </summary>
        public async Task StoreChangedAsync()
        {
            await (OnStoreChanged?.Invoke() ?? Task.CompletedTask);
        }

        public async Task TriggerServerMaintenanceAsync()
        {
            // Uses the InvokeAsync extension, whereas the other async raisers call Invoke.
            await (OnServerMaintenance?.InvokeAsync() ?? Task.CompletedTask);
        }


        public async Task LoyaltyChanged()
        {
            await (OnLoyaltyChanged?.Invoke() ?? Task.CompletedTask);
        }

        public void ReloadWebView()
        {
            OnReloadWebView?.Invoke();
        }

        public void UpdateCart() => OnUpdateCart?.Invoke();

        public void CouponChanged() => OnCouponChanged?.Invoke();
    }

}
