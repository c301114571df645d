/*
 * Raises the app's events on top of the base events service: each method invokes its matching
 * event, and a method whose event has no subscribers does nothing. The single instance is
 * registered as both the base events interface and IEventsService, so subscribers through either
 * interface see the same events.
 */
using Food.Definitions.Models.Tutorials;
using Food.Services.Events;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;
using System.Threading.Tasks;

namespace Food.Services.SyveLin.Events
{
    public class EventsService : JalbeRaEventsService, IEventsService
    {
        public event AsyncHandler? OnStoreChanged;
        public event AsyncHandler<OffersTutorialModel>? OnCheckOffersTutorialsReady;
        public event AsyncHandler? OnServerMaintenance;
        public event AsyncHandler? OnLoyaltyChanged;
        public event Handler? OnReloadWebView;
        public event Handler? OnUpdateCart;
        public event Handler? OnCouponChanged;

		void IEventsService.BiometrySettingsChanged()
			=> base.BiometrySettingsChanged();

		public void CheckOffersTutorialsReady(OffersTutorialModel tutoType)
            => OnCheckOffersTutorialsReady?.Invoke(tutoType);

        /// <summary>
        /// With no subscribers this awaits a completed task; with several, invoking the multicast
        /// delegate returns only the last handler's task, so only that one is awaited.
        /// </summary>
        public async Task StoreChangedAsync() 
            => await (OnStoreChanged?.Invoke() ?? Task.CompletedTask);

        public async Task TriggerServerMaintenanceAsync()
            => await (OnServerMaintenance?.InvokeAsync() ?? Task.CompletedTask);

        public async Task LoyaltyChanged() => await (OnLoyaltyChanged?.Invoke() ?? Task.CompletedTask);
        public void ReloadWebView() => OnReloadWebView?.Invoke();
        public void UpdateCart() => OnUpdateCart?.Invoke();
        public void CouponChanged() => OnCouponChanged?.Invoke();
	}
}
