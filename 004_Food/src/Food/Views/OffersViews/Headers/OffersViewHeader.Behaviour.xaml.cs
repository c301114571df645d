/*
 * The offers feed header loads its data each time it appears. It gets the header data first; when
 * that has EnableEcomm set, it also gets the aisles and loads the cart, then applies everything
 * together on the main thread. While it is shown, cart update events keep the product count
 * current. On the first appearance of an instance it may run the tutorial, which pushes one modal
 * popup per available step and then, whatever happens, marks the tutorial done and raises
 * OnTutorialFinish. Buttons navigate through HandleExceptionAsync, and the top-bar actions also
 * run under UseLockAsync.
 */
using System.Collections.ObjectModel;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.NewOffers.Header;
using Food.Application.UseCases.NewOffers.OffersTutorial;
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Offers.Header;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Definitions.Models.Tutorials;
using Food.Helpers;
using Food.Pages;
using Food.Pages.Onboarding;
using Food.Resources;
using Food.Services;
using Food.Views.AccountViews;
using Food.Views.ProductViews;
using Food.Views.WebViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;

namespace Food.Views.OffersViews.Headers
{
    /// <summary>
    /// The header of the offers feed: greeting, points and rewards, search bar, cart, and the aisle buttons (my
    /// card, my coupons, rewards, product finder, then the store's aisles). When the offers tutorial is active it
    /// runs it once the header is loaded, then raises OnTutorialFinish.
    /// </summary>
    public partial class OffersViewHeader : CustomContentView
    {
        /// <summary>
        /// Each service is looked up through DependencyService every time the property is read; no
        /// instance is kept in a field.
        /// </summary>
        private static IGetHeaderData _getHeaderData => DependencyService.Get<IGetHeaderData>();
        private static IGetHeaderAisles _getHeaderAisles => DependencyService.Get<IGetHeaderAisles>();
        private static IGetOffersTutorialInfo _getOffersTutorialInfo => DependencyService.Get<IGetOffersTutorialInfo>();
        private static ITutorialService _tutorialService => DependencyService.Get<ITutorialService>();
        private static ITutorialCache _tutorialCache => DependencyService.Get<ITutorialCache>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();
        private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
        private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
        private static Food.Application.Services.ICartService _cartService => DependencyService.Get<Food.Application.Services.ICartService>();
        private static Food.Services.Events.IEventsService _events => DependencyService.Get<Food.Services.Events.IEventsService>();

        /// <summary>
        /// defaultValueCreator gives each header its own empty view model, so bindings to it have a
        /// value before LoadAsync replaces it.
        /// </summary>
        public static readonly BindableProperty OffersViewHeaderViewModelProperty = BindableProperty.Create(
            nameof(OffersViewHeaderViewModel), typeof(OffersViewHeaderViewModel), typeof(OffersViewHeader),
            defaultValueCreator: _ => new OffersViewHeaderViewModel());

        /// <summary>
        /// Kept as text: "0" until the first load, then the cart cache's TotalProductCount passed
        /// through ToString.
        /// </summary>
        public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(
            nameof(TotalProductCount), typeof(string), typeof(OffersViewHeader), "0");

        /// <summary>
        /// Raised when the offers tutorial is over (or was not to be shown).
        /// </summary>
        public event Handler OnTutorialFinish;

        public OffersViewHeader()
        {
            InitializeComponent();
            // Bindings that have no source of their own resolve against the header's own
            // properties.
            BindingContext = this;

            BindableLayout.SetItemTemplate(ValroliaBranoZoAislesStackLayout, CreateAisleButtonTemplate());
            // The first layout's template comes from CreateAisleButtonTemplate; the second
            // layout's comes from the image template built below.
            BindableLayout.SetItemTemplate(SyveLinAisleStackLayout, CreateImageAisleButtonTemplate());
        }

        public OffersViewHeaderViewModel OffersViewHeaderViewModel
        {
            get => (OffersViewHeaderViewModel)GetValue(OffersViewHeaderViewModelProperty);
            set => SetValue(OffersViewHeaderViewModelProperty, value);
        }

        public string TotalProductCount
        {
            get => (string)GetValue(TotalProductCountProperty);
            set => SetValue(TotalProductCountProperty, value);
        }

        /// <summary>
        /// LoadAsync refills this collection in place and never replaces it, so a layout bound to
        /// it keeps the same instance.
        /// </summary>
        public ObservableCollection<AisleViewModel> DynamicAisles { get; } = new();

        protected override async Task OnCustomAppearing()
        {
            // The cart count follows the cart while the header is shown (adds, quantity changes and removals).
            _events.OnUpdateCart += UpdateTotalProductCount;
            // The load runs on every appearance. The tutorial runs only on the first appearance of
            // this instance, and only after the load has finished.
            await UseLoadingAsync(LoadAsync);

            if (_firstTimeForInstance)
                await RunTutorialAsync();
        }

        protected override Task OnCustomDisappearing()
        {
            // This pairs with the += in OnCustomAppearing, so each appearance adds one handler and
            // each disappearance removes it; without it, handlers would pile up on the events
            // service.
            _events.OnUpdateCart -= UpdateTotalProductCount;
            return Task.CompletedTask;
        }

        private void UpdateTotalProductCount() => TotalProductCount = _cartCache.TotalProductCount.ToString();

        /// <summary>
        /// 'new' hides the base member of the same name, so this version runs only when called
        /// through a reference typed as OffersViewHeader.
        /// </summary>
        public new Task OnRefreshRequested() => UseLoadingAsync(LoadAsync);

        private async Task LoadAsync()
        {
            // The current view model is passed to the use case, and the EnableEcomm of the result
            // decides the rest. When it is off, aisles is an empty collection, so DynamicAisles
            // ends up empty and the cart is not loaded.
            var header = await _getHeaderData.ExecuteAsync(OffersViewHeaderViewModel, _cancellationToken);
            var aisles = header.EnableEcomm ? await _getHeaderAisles.ExecuteAsync(_cancellationToken) : [];
            // The count shown is the cart's at the server (GetCartAsync, once until forced).
            if (header.EnableEcomm)
                await _cartService.LoadAsync();

            // Every await has finished before this point, so the header, the count and the aisles
            // are set in one pass on the main thread.
            await UseMainThreadAsync(() =>
            {
                OffersViewHeaderViewModel = header;
                // When e-commerce is off, the count still comes from the cart cache, which this
                // load did not refresh.
                TotalProductCount = _cartCache.TotalProductCount.ToString();
                DynamicAisles.Clear();
                foreach (var aisle in aisles)
                    DynamicAisles.Add(aisle);
            });
        }

        /// <summary>
        /// Shows, one after the other, the tutorial bubbles of the steps found on screen (card, cart, quick shop,
        /// biometry), each closed by its "got it" button. An app link followed as the main page showed (but home) leaves
        /// the tutorial out (DeepLinkService.CanShowTutorial): the link's screen is shown, not the feed.
        /// </summary>
        private async Task RunTutorialAsync()
        {
            try
            {
                // These early returns still pass through finally, so SetTutorialDone and
                // OnTutorialFinish run even when no bubble is shown.
                if (!_userCache.IsTutorialActive || !_deepLinkService.CanShowTutorial || InnerNavigation is null)
                    return;

                // A null cached list is replaced by an empty list before the use case is called.
                var tutorial = await _getOffersTutorialInfo.ExecuteAsync(_tutorialCache.Tutorials ?? new List<OffersTutorialModel>());
                // The order is fixed: card, cart, quick shop, biometry. The biometry step counts
                // only when HasBiometryTutorial is set; otherwise it is null, like a missing step.
                var steps = new (OffersTutorialModel Step, string Title, string Content)[]
                {
                    (tutorial.CardTutorial, OffersTextResource.TutorialBubble_First_Title, OffersTextResource.TutorialBubble_First_Content),
                    (tutorial.CartTutorial, OffersTextResource.TutorialBubble_Second_Title, OffersTextResource.TutorialBubble_Second_Content),
                    (tutorial.QuickShopTutorial, OffersTextResource.TutorialBubble_Third_Title, OffersTextResource.TutorialBubble_Third_Content),
                    (tutorial.HasBiometryTutorial ? tutorial.BiometryTutorial : null, OffersTextResource.TutorialBubble_Fourth_Title, OffersTextResource.TutorialBubble_Fourth_Content),
                };

                // Steps with no model are skipped. For example, with the card and biometry steps
                // missing, two popups show: cart, then quick shop.
                foreach (var (step, title, content) in steps.Where(x => x.Step is not null))
                {
                    var popup = new InstructionPopup { IsVisible = false };
                    var gotIt = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = OffersTextResource.TutorialBubble_GotItButton };
                    // The "got it" button calls this popup's ResolveAsync; the loop waits on
                    // ShowAsync before popping the modal.
                    gotIt.Clicked += async (_, _) => await popup.ResolveAsync();
                    popup.InnerContent = new VerticalStackLayout
                    {
                        Padding = new Thickness(16),
                        Spacing = 8,
                        Children =
                        {
                            new Label { Style = StaticStyle.Subtitle1, Text = title },
                            new Label { Style = StaticStyle.BodySmall, Text = content },
                            gotIt,
                        },
                    };

                    // Push, show and pop happen in order, so the next step's popup is pushed only
                    // after this one has been popped.
                    await InnerNavigation.PushModalAsync(popup);
                    await popup.ShowAsync();
                    await InnerNavigation.PopModalAsync();
                }
            }
            finally
            {
                // This runs on completion, on an early return, and when any step throws, so each
                // run marks the tutorial done and raises OnTutorialFinish once; an exception still
                // propagates afterwards.
                _tutorialService.SetTutorialDone();
                OnTutorialFinish?.Invoke();
            }
        }

        /// <summary>
        /// The aisles drawn from pictures (the store's image for each aisle), as the other header version had them.
        /// </summary>
        private DataTemplate CreateImageAisleButtonTemplate()
        {
            // The factory runs once per item, so each button gets its own bindings and its own
            // Clicked subscription.
            return new DataTemplate(() =>
            {
                var button = new Food.Components.AisleButton
                {
                    StyleId = "ImageAisleButton",
                    FrameBackgroundColor = StaticResource.WhiteColor,
                    HasAisleText = false,
                    HasBadge = false,
                    HasIcon = true,
                    IconHeightRequest = 68,
                    IsLabelImage = false,
                };
                button.SetBinding(Metadata.IterationObjectProperty, new Binding("."));
                // The AutomationId is the path of the aisle's WebViewUrl, so each image button's
                // id comes from its own link.
                button.SetBinding(Element.AutomationIdProperty, new Binding("WebViewUrl.AbsolutePath"));
                // Border colour and lock state are read from the ancestor OffersViewHeader, not
                // from the aisle item: the border from the header view model's
                // AisleFrameBorderColor, IsLockInUse from the header itself.
                button.SetBinding(Food.Components.AisleButton.FrameBorderColorProperty, new Binding("OffersViewHeaderViewModel.AisleFrameBorderColor", source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewHeader))));
                button.SetBinding(Food.Components.AisleButton.IconProperty, new Binding(nameof(AisleViewModel.Glyph)));
                button.SetBinding(Food.Components.AisleButton.IsLockInUseProperty, new Binding(nameof(IsLockInUse), source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(OffersViewHeader))));
                button.SetBinding(Food.Components.AisleButton.TextProperty, new Binding(nameof(AisleViewModel.Name)));
                button.Clicked += AisleButton_Clicked;
                return button;
            });
        }

        private async void AisleButton_Clicked(Food.Views.OffersViews.AisleButton button)
        {
            await HandleExceptionAsync(async () =>
            {
                // The iteration object is the aisle item bound through "." in the template; if it
                // is anything else, the tap does nothing. A match opens the aisle's URL in a web
                // view titled with the aisle's name.
                if (Metadata.GetIterationObject(button) is AisleViewModel aisle)
                    await InnerNavigation.PushAsync(new WebViewView(aisle.WebViewUrl, null, true, true, true, true, aisle.Name, false, true, false, false), true);
            });
        }

        /// <summary>
        /// The four top-bar actions below run under UseLockAsync as well as HandleExceptionAsync.
        /// </summary>
        private async void GoToAccountButton_Clicked(object sender, EventArgs e) =>
            await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Account)));

        private async void CartButton_Clicked(object sender, EventArgs e) =>
            await HandleExceptionAsync(() => UseLockAsync(async () => await InnerNavigation.PushAsync(await _webViewService.GetCartWebViewAsync())));

        private async void TriggerSearchButton_Clicked(object sender, EventArgs e) =>
            await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushAsync(new SearchView(), NavigationStackEnum.Search, true)));

        private async void TriggerBarCodeSearchButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(() => UseLockAsync(async () =>
            {
                // Camera permission is checked first. If it is granted, the scanner goes on the
                // inner stack; if not, the permission page is pushed modally on the view's own
                // Navigation rather than on InnerNavigation.
                if (await PermissionHelper<Permissions.Camera>.IsPermissionGrantedAsync())
                    await InnerNavigation.PushAsync(new ScanProductBarCodeView(), false);
                else
                    await Navigation.PushModalAsync(new CameraPermissionRequiredPage());
            }));
        }

        /// <summary>
        /// A member sees the card; a signed-in user who is not one is invited to join; a visitor signs in first.
        /// The aisle buttons hold the header's lock (their IsLockInUse is the header's) while they raise Clicked.
        /// </summary>
        private async void MyCardAisleButton_Clicked(Food.Views.OffersViews.AisleButton button)
        {
            await HandleExceptionAsync(async () =>
            {
                // '== true' treats a null User as a non-member. The member check comes before the
                // login check, and both non-member branches push onto Navigation rather than
                // InnerNavigation.
                if (_userCache.User?.IsMember == true)
                    await InnerNavigation.PushAsync(Food.Components.Account.Card.CardView.ForLoyalty(), true);
                else if (_userCache.IsUserLoggedIn)
                    await Navigation.PushAsync(JoinProgramPage.ForCurrentLoyalty());
                else
                    await Navigation.PushAsync(new LoadingPage(true));
            });
        }

        private async void MyCoupondAisleButton_Clicked(Food.Views.OffersViews.AisleButton button)
        {
            await HandleExceptionAsync(async () =>
            {
                // Members go to all coupons; anyone else, signed in or not, gets the coupons
                // drawer as a modal.
                if (_userCache.User?.IsMember == true)
                    await InnerNavigation.PushAsync(new AllCouponsView());
                else
                    await InnerNavigation.PushModalAsync(new MyCouponsBottomDrawer());
            });
        }

        /// <summary>
        /// Rewards switches to the Account_Loyalty tab instead of pushing a page.
        /// </summary>
        private async void MyRewardAisleButton_Clicked(Food.Views.OffersViews.AisleButton button) =>
            await HandleExceptionAsync(() => InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Account_Loyalty));

        private async void ProductFinderAisleButton_Clicked(Food.Views.OffersViews.AisleButton button) =>
            await HandleExceptionAsync(() => InnerNavigation.PushAsync(_webViewService.GetProductFinderWebView(), true));
    }
}
