/*
 * Extends an inherited events contract with store, loyalty, maintenance, web view, cart and coupon
 * events, plus methods with matching names. Four events take async handlers, one of which carries
 * an offers tutorial model, and three take plain handlers.
 */
using System.Threading.Tasks;
using Food.Definitions.Models.Tutorials;
using JalbeRa.Definitions.Services;

namespace Food.Services.Events;

public interface IEventsService : IJalbeRaEventsService
{
    public event AsyncHandler OnStoreChanged;
    public event AsyncHandler<OffersTutorialModel> OnCheckOffersTutorialsReady;
    public event AsyncHandler OnServerMaintenance;
    public event AsyncHandler OnLoyaltyChanged;
    public event Handler OnReloadWebView;
    public event Handler OnUpdateCart;
    public event Handler OnCouponChanged;

    Task StoreChangedAsync();

    public void BiometrySettingsChanged();
    Task LoyaltyChanged();
    void CheckOffersTutorialsReady(OffersTutorialModel tutoModel);
    Task TriggerServerMaintenanceAsync();
    public void ReloadWebView();
    void UpdateCart();
    void CouponChanged();
}
