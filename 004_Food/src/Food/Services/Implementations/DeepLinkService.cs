/*
 * Routes a pending app link, read from the deep-link cache, to a tab or a pushed page of the
 * master page once the user has a session and the navigation stack allows it.
 * HandleAppLinkNavigation first inspects the current page of the first window to detect a loading
 * or store-selection page. It then has ClosePageBeforeNavigation dismiss whatever covers the
 * master page, and matches the lowercased link against fixed French and English paths, delegating
 * coupons, preferences and aisle links to helpers. The aisle tree is kept across calls. A flag set
 * by the coupons case makes the next handled call close a modal first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Extensions;
using Food.Application.ViewModels.Aisles;
using Food.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Pages;
using Food.Pages.Onboarding;
using Food.Pages.Stores;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Food.Views.AccountViews;
using Food.Views.AislesViews;
using Food.Views.OffersViews;
using Food.Views.OffersViews.Headers;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa.Interfaces;

namespace Food.Services.Implementations
{
    public class DeepLinkService : IDeepLinkService
    {
        /// <summary>
        /// Last non-null tree passed to HandleAppLinkNavigation; while it is null, aisle links fall
        /// back to the Aisles tab.
        /// </summary>
        private IReadOnlyList<AisleTreeViewModel> _aisleTree;
        /// <summary>
        /// These static properties resolve the service through DependencyService on every access
        /// rather than holding a reference.
        /// </summary>
        private static IDeepLinkCache _deepLinkCache => DependencyService.Get<IDeepLinkCache>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IEnvironmentConfigsService _env =>DependencyService.Get<IEnvironmentConfigsService>();
        private static IWebViewService _webviewService => DependencyService.Get<IWebViewService>();
        /// <summary>
        /// Set by the coupons case; ClosePageBeforeNavigation reads and clears it on the next
        /// handled link.
        /// </summary>
        private bool _wasAnonymeCouponsDeeplink = false;

        /// <summary>
        /// Cleared while a link is handled and restored only by the home links or when no link is
        /// handled, so after any other handled link it stays false.
        /// </summary>
        public bool CanShowTutorial { get; set; } = true;

        public virtual async Task HandleAppLinkNavigation(IReadOnlyList<AisleTreeViewModel> aisleTree = null)
        {
            // The explicit cast gives null when there is no window, but throws if the window's
            // page is not a CustomNavigationPage.
            var currentLoadingPage = ((CustomNavigationPage)App.Current.Windows.FirstOrDefault()?.Page)?.CurrentPage as LoadingPage;
            var storeSelectionPage = ((CustomNavigationPage)App.Current.Windows.FirstOrDefault()?.Page)?.CurrentPage as StoreSelectionPage;
            // A new user on a store-selection page over the main page counts as a deep-link arrival.
            // That page is popped before routing; on the sign-in's (no main page yet) the link waits.
            var isFromStoreSelectionDeeplink = (storeSelectionPage?.Vm.IsNewUser ?? false) && storeSelectionPage.Navigation.NavigationStack[0] is MasterPage;

            // Passing null keeps the tree from an earlier call instead of wiping it.
            _aisleTree = aisleTree ?? _aisleTree;

            // A link is handled only for a user with an active session, once the master page is
            // on top, or under the store-selection page showing for a new user, or under a loading
            // page. Before the master page exists, the link waits for it to appear.
            if (_deepLinkCache.CurrentAppLink is not null && _userCache.User is not null && _userCache.User.AuthenticationStatus.IsASession() && (App.MasterPage is not null || isFromStoreSelectionDeeplink || currentLoadingPage?.Navigation.NavigationStack[0] is MasterPage))
            {
                CanShowTutorial = false;
                // True only when the loading page sits on top of the master page. In that case
                // ClosePageBeforeNavigation pops the loading page.
                var hasActiveSessionOnLoadingPage = !isFromStoreSelectionDeeplink && App.MasterPage is null && currentLoadingPage is not null;
                // Runs before the switch so that any page covering the master page is dismissed
                // before the new navigation starts.
                await ClosePageBeforeNavigation(isFromStoreSelectionDeeplink, storeSelectionPage,hasActiveSessionOnLoadingPage, currentLoadingPage);
               
                // Lowercasing makes matching case-insensitive, e.g. "EN/Flyer" becomes "en/flyer"
                // and selects the Offers tab.
                switch (_deepLinkCache.CurrentAppLink?.ToLowerInvariant())
                {
                    case "accueil":
                    case "en/home":
                    case "home":
                        // The home links are the only case that turns the tutorial back on after a
                        // link is handled.
                        CanShowTutorial = true;
                        await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Home);
                        break;
                    case "circulaire":
                    case "en/flyer":
                    case "flyer":
                    case "epicerie-en-ligne/circulaire":
                    case "en/online-grocery/flyer":
                    // "search" opens the Offers tab, while "recherche" and "en/search" below open
                    // the Ecomm tab.
                    case "search":
                        await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Offers);
                        break;
                    case "epicerie-en-ligne/recherche":
                    case "en/online-grocery/search":
                    case "recherche":
                    case "en/search":
                        // With EnableEcomm off the link is still consumed and cleared, but no
                        // navigation happens.
                        if (_env.EnableEcomm)
                            await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Ecomm);
                        break;
                    case "en/my-account/my-favourites":
                    case "my-account/my-favourites":
                    case "mon-compte/mes-favoris": 
                            if (_env.EnableEcomm)
                            await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Favorites);
                        break;
                    case "my-account/account-overview":
                    case "mon-compte/apercu-compte":
                    case "en/my-account/account-overview":
                        await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Profile);
                        break;
                    case "coupons":
                    case "en/coupons":
                       // The flag is set whichever branch the helper took, pushed page or modal
                       // drawer.
                       await HandleCouponsDeepLink();
                        _wasAnonymeCouponsDeeplink = true;
                        break;
                    case "mon-compte/mon-profil-valrolia":
                    case "en/my-account/my-valrolia-profile":
                    case "mon-compte/mon-profil-syvelin":
                    case "en/my-account/my-syvelin-profile":
                    case "my-account/my-branozo-profile":
                        await HandleMyPreferencesDeepLink();
                        break;
                    case "trouver-une-epicerie":
                    case "en/find-a-grocery":
                    case "find-a-grocery":
                        // The completion source goes to the page, and nothing here awaits its
                        // task.
                        var taskCompletionSource = new TaskCompletionSource<bool>();
                        await App.MasterPage.Navigation.PushAsync(new StoreSelectionPage(taskCompletionSource));
                        break;

                    //Recu dans le cas d'un ajout dans la carte dortevik
                    case "my-account/my-dortevik-cards":
                    case "mon-compte/mes-cartes-dortevik":
                    case "en/my-account/my-dortevik-cards":
                        // The order of checks decides the page: Expired goes to the loading page
                        // first; then Anonymous, RecognizedAccount or any former member get the
                        // join page; so a Disconnected user with WasMember true gets
                        // JoinProgramPage, not the card view. Other statuses push nothing.
                        if (_userCache.User.AuthenticationStatus is AuthenticationStatus.Expired)
                        {
                            await App.MasterPage.Navigation.PushAsync(new LoadingPage(true));
                        }
                        else if (_userCache.User.AuthenticationStatus is AuthenticationStatus.Anonymous or AuthenticationStatus.RecognizedAccount || _userCache.User.WasMember)
                        {
                            await App.MasterPage.Navigation.PushAsync(JoinProgramPage.ForCurrentLoyalty());
                        }
                        else if (_userCache.User.AuthenticationStatus is AuthenticationStatus.Disconnected)
                        {
                            await App.MasterPage.PushAsync(ManageCardView.ForStoreLoyalty(), true);
                        }

                        break;

                    case "my-cart":
                    case "mon-panier":
                    case "en/my-cart":
                        // A user who is not connected is sent to the loading page; otherwise the
                        // cart web view from the service is pushed with the flag false.
                        if(!_userCache.User.AuthenticationStatus.IsConnected())
                            await App.MasterPage.Navigation.PushAsync(new LoadingPage(true));
                        else
                        {
                            var page = App.MasterPage;
                            var webView = await _webviewService.GetCartWebViewAsync();
                            await page.PushAsync(webView, false);
                        }
                        break;

                    case "aisles" :
                        await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Aisles);
                        break;

                    case "en/aisles/fruits-vegetables":
                    case "allees/fruits-et-legumes":
                    case "aisles/fruits-vegetables":
                    case "epicerie-en-ligne/allees/fruits-et-legumes":
                    case "en/online-grocery/aisles/fruits-vegetables":
                        // The id is compared against the Id of each top-level node in the stored
                        // aisle tree.
                        await HandleAisleDeepLink("000006");
                        break;

                    case "en/aisles/dairy-eggs":
                    case "aisles/dairy-eggs":
                    case "epicerie-en-ligne/allees/produits-laitiers-et-oeufs":
                    case "allees/produits-laitiers-et-oeufs":
                    case "en/online-grocery/aisles/dairy-eggs":
                        await HandleAisleDeepLink("000008");
                        break;

                    case "epicerie-en-ligne/allees/garde-manger":
                    case "allees/garde-manger":
                    case "en/online-grocery/aisles/pantry":
                    case "en/aisles/pantry":
                    case "aisles/pantry":
                        await HandleAisleDeepLink("000010");
                        break;

                    case "en/aisles/cooked-meals":
                    case "en/online-grocery/aisles/cooked-meals":
                    case "aisles/cooked-meals":
                    case "epicerie-en-ligne/allees/plats-cuisines":
                    case "allees/plats-cuisines":
                        await HandleAisleDeepLink("000025");
                        break;

                    case "allees/format-economique":
                    case "en/aisles/value-pack":
                    case "aisles/value-pack":
                    case "epicerie-en-ligne/allees/format-economique":
                    case "en/online-grocery/aisles/value-pack":
                        await HandleAisleDeepLink("000026");
                        break;

                    case "en/aisles/beer-wine":
                    case "aisles/beer-wine":
                    case "epicerie-en-ligne/allees/bieres-et-vins":
                    case "allees/bieres-et-vins":
                    case "en/online-grocery/aisles/beer-wine":
                        await HandleAisleDeepLink("000018");
                        break;

                    case "allees/viandes-et-volailles":
                    case "en/aisles/meat-poultry":
                    case "en/online-grocery/aisles/meat-poultry":
                    case "aisles/meat-poultry":
                    case "epicerie-en-ligne/allees/viandes-et-volailles":
                        await HandleAisleDeepLink("000001");
                        break;

                    // Unknown links do nothing, but they still reach the line that clears the
                    // cache.
                    default:
                        break;
                }
                // Clearing the link stops a later call from routing the same link again.
                _deepLinkCache.SetCurrentAppLink(null);
            }
            else
                CanShowTutorial = true;
        }

        /// <summary>
        /// Always switches to the Profile tab. It then pushes the preferences page only when the
        /// status is at or above LocalyRecognized in the enum's underlying order.
        /// </summary>
        private static async Task HandleMyPreferencesDeepLink()
        {
            await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Profile);
            if (_userCache.User.AuthenticationStatus >= AuthenticationStatus.LocalyRecognized)
                await App.MasterPage.PushAsync(new ProfileAndPreferences());
        }

        /// <summary>
        /// Statuses at or below LocalyRecognized get the join page for former members and the modal
        /// coupons drawer for others; higher statuses get the full coupons view.
        /// </summary>
        private static async Task HandleCouponsDeepLink()
        {
            if (_userCache.User.AuthenticationStatus <= AuthenticationStatus.LocalyRecognized)
            {
                if (_userCache.User?.WasMember ?? false)
                {
                    await App.MasterPage.Navigation.PushAsync(JoinProgramPage.ForCurrentLoyalty());
                }
                else
                {
                    await App.MasterPage.PushModalAsync(new MyCouponsBottomDrawer());
                }
            }
            else
            {
                await App.MasterPage.PushAsync(new AllCouponsView());
            }
        }

        private async Task HandleAisleDeepLink(string aisleId)
        {
            // If the tree is missing or has no node with this id, the Aisles tab is shown instead
            // of a specific aisle.
            if (_aisleTree is not null && _aisleTree.Any(a => a.Id == aisleId))
            {
                // The aisle view goes onto the Aisles navigation stack, with a background that
                // StaticResource looks up by the same id.
                await App.MasterPage.PushAsync(new AisleView(_aisleTree.FirstOrDefault(a => a.Id == aisleId), StaticResource.GetAisleBackground(aisleId)), NavigationStackEnum.Aisles, false);
            }
            else
            {
                await App.MasterPage.SwitchToTabAsync(NavigationStackEnum.Aisles);
            }
           
        }
        /// <summary>
        /// At most one dismissal happens. The store-selection page is popped, or else the loading
        /// page is popped, or else, if the last handled link was coupons, the open modal is closed.
        /// </summary>
        private async Task ClosePageBeforeNavigation(bool isFromStoreSelectionDeeplink, StoreSelectionPage storeSelectionPage,bool hasActiveSessionOnLoadingPage, LoadingPage loadingPage)
        {
            if (isFromStoreSelectionDeeplink)
            {
                await storeSelectionPage.Navigation.PopAsync();
            }
            else
            {
                // hasActiveSessionOnLoadingPage already requires App.MasterPage to be null, so the
                // null-conditional yields null and the OffersViewHeader test passes in that case.
                if (hasActiveSessionOnLoadingPage && App.MasterPage?.CurrentContentView is not OffersViewHeader)
                {
                    await loadingPage.Navigation.PopAsync();
                }
                else if (_wasAnonymeCouponsDeeplink)
                {
                    // The modal is closed on the first host present: master page, then
                    // store-selection page, then loading page. These pops are not awaited, so
                    // routing continues at once.
                    if (App.MasterPage is not null)
                        App.MasterPage.PopModalAsync();
                    else if (storeSelectionPage is not null)
                        (storeSelectionPage as IInnerNavigation).PopModalAsync();
                    else if (loadingPage is not null)
                        (loadingPage as IInnerNavigation).PopModalAsync();

                    // Reset so that only one later call closes a modal for the coupons link.
                    _wasAnonymeCouponsDeeplink = false;
                }
            }
        }
    }
}
