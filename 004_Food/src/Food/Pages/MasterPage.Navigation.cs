using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Resources;
using Food.Services;
using Food.Views.AccountViews;
using Food.Views.AislesViews;
using Food.Views.OffersViews;
using Food.Views.QuickShopViews;
using Food.Views.WebViews;
using JalbeRa.Controls;
using JalbeRa.Interfaces;

namespace Food.Pages;

/// <summary>
/// The navigation core of the main page: one stack of views per tab (Offers, Flyer, Aisles, QuickShop, Account),
/// each shown in its own grid, with the modals drawn over all of them. The top view of the current tab is
/// CurrentContentView; its MasterPageOptions set the page's chrome.
/// </summary>
public partial class MasterPage
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
    private static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();

    private static readonly BindableProperty HeaderBackgroundColorProperty = BindableProperty.Create(
        nameof(HeaderBackgroundColor), typeof(Color), typeof(MasterPage), StaticResource.NavigationBarBackgroundColor);

    private static readonly BindableProperty HeaderStrokeColorProperty = BindableProperty.Create(
        nameof(HeaderStrokeColor), typeof(Color), typeof(MasterPage), StaticResource.StrokeColor);

    private NavigationManager _navigationManager;
    private LoyaltyProgramEnum? _accountRootLoyalty;

    // The elements InitializeComponent builds.
    private Grid ViewContainer, OffersGrid, FlyerGrid, AislesGrid, QuickShopGrid, AccountGrid, Header, BottomMenu, Menu;
    private CustomButton BackButton;
    private new Label Title;
    private CustomContentView TitleContainer, ToolbarContainer, HeaderOverlayContainer, GlobalOverlayContainer;
    private Food.Components.OffersTab OffersTab;
    private Food.Components.FlyerTab FlyerTab;
    private Food.Components.AislesTab AislesTab;
    private Food.Components.QuickShopTab QuickShopTab;
    private Food.Components.AccountTab AccountTab;

    /// <summary>
    /// True while the page is on screen, so a stack switch may touch what is shown.
    /// </summary>
    private bool _canAccessUi => IsCurrentlyApparent;

    public ObservableCollection<CustomContentView> Modals { get; } = new();

    #region Bindable property accessors

    public bool HasTitleView
    {
        get => (bool)GetValue(HasTitleViewProperty);
        set => SetValue(HasTitleViewProperty, value);
    }

    public View TitleView
    {
        get => (View)GetValue(TitleViewProperty);
        set => SetValue(TitleViewProperty, value);
    }

    public View ToolbarItemsView
    {
        get => (View)GetValue(ToolbarItemsViewProperty);
        set => SetValue(ToolbarItemsViewProperty, value);
    }

    public View HeaderOverlayView
    {
        get => (View)GetValue(HeaderOverlayViewProperty);
        set => SetValue(HeaderOverlayViewProperty, value);
    }

    public View GlobalOverlayView
    {
        get => (View)GetValue(GlobalOverlayViewProperty);
        set => SetValue(GlobalOverlayViewProperty, value);
    }

    public bool HasModals
    {
        get => (bool)GetValue(HasModalsProperty);
        set => SetValue(HasModalsProperty, value);
    }

    public CustomContentView CurrentContentView
    {
        get => (CustomContentView)GetValue(CurrentContentViewProperty);
        set => SetValue(CurrentContentViewProperty, value);
    }

    public bool IsBackButtonVisible
    {
        get => (bool)GetValue(IsBackButtonVisibleProperty);
        set => SetValue(IsBackButtonVisibleProperty, value);
    }

    public bool IsBottomMenuVisible
    {
        get => (bool)GetValue(IsBottomMenuVisibleProperty);
        set => SetValue(IsBottomMenuVisibleProperty, value);
    }

    public bool IsBottomMenuEnabled
    {
        get => (bool)GetValue(IsBottomMenuEnabledProperty);
        set => SetValue(IsBottomMenuEnabledProperty, value);
    }

    public NavigationBarVisibilityEnum NavigationBarVisibility
    {
        get => (NavigationBarVisibilityEnum)GetValue(NavigationBarVisibilityProperty);
        set => SetValue(NavigationBarVisibilityProperty, value);
    }

    public bool IsNavigationBarVisible
    {
        get => (bool)GetValue(IsNavigationBarVisibleProperty);
        set => SetValue(IsNavigationBarVisibleProperty, value);
    }

    public int HeaderRowHeight
    {
        get => (int)GetValue(HeaderRowHeightProperty);
        set => SetValue(HeaderRowHeightProperty, value);
    }

    public int NavigationBarGridRow
    {
        get => (int)GetValue(NavigationBarGridRowProperty);
        set => SetValue(NavigationBarGridRowProperty, value);
    }

    public Thickness MiddleHeaderPadding
    {
        get => (Thickness)GetValue(MiddleHeaderPaddingProperty);
        set => SetValue(MiddleHeaderPaddingProperty, value);
    }

    public bool ShadeBars
    {
        get => (bool)GetValue(ShadeBarsProperty);
        set => SetValue(ShadeBarsProperty, value);
    }

    public bool DisableBars
    {
        get => (bool)GetValue(DisableBarsProperty);
        set => SetValue(DisableBarsProperty, value);
    }

    public Color HeaderBackgroundColor
    {
        get => (Color)GetValue(HeaderBackgroundColorProperty);
        set => SetValue(HeaderBackgroundColorProperty, value);
    }

    public Color HeaderStrokeColor
    {
        get => (Color)GetValue(HeaderStrokeColorProperty);
        set => SetValue(HeaderStrokeColorProperty, value);
    }

    #endregion

    /// <summary>
    /// Builds the tab stacks over the five grids and opens the first tab (Offers). While the offers tutorial runs,
    /// the bottom menu takes no taps until OffersView calls UnLockOffersView.
    /// </summary>
    private void UpdateView()
    {
        _navigationManager = new NavigationManager(
            new NavigationStack(NavigationStackEnum.Offers, OffersGrid, () => Task.FromResult<CustomContentView>(new OffersView())),
            new NavigationStack(NavigationStackEnum.Flyer, FlyerGrid, async () => await _webViewService.GetFlyerWebViewAsync()),
            new NavigationStack(NavigationStackEnum.Aisles, AislesGrid, () => Task.FromResult<CustomContentView>(new AislesView())),
            new NavigationStack(NavigationStackEnum.QuickShop, QuickShopGrid, () => Task.FromResult(CreateQuickShopRoot())),
            new NavigationStack(NavigationStackEnum.Account, AccountGrid, () => Task.FromResult(CreateAccountRoot())));

        foreach (var stack in _navigationManager.Stacks)
        {
            stack.Stack.CollectionChanged += (_, e) => OnStackChanged(stack, e);
        }

        Modals.CollectionChanged += (_, _) => HasModals = Modals.Count > 0;

        if (_userCache is INotifyPropertyChanged userCache)
            userCache.PropertyChanged += OnUserCacheChanged;

        BottomMenu.InputTransparent = _userCache?.IsTutorialActive ?? false;

        // The offers root is made at once (its factory completes synchronously), so the page opens on it.
        _ = EnsureRootAsync(_navigationManager.NavigationViews[NavigationStackEnum.Offers]);
        SetCurrentNavigationStack(NavigationStackEnum.Offers, false);
    }

    private static CustomContentView CreateQuickShopRoot() =>
        _userCache.IsUserLoggedIn ? new QuickShopView_Connected() : new QuickShopView_Anonymous();

    /// <summary>
    /// Visitors without an account get the anonymous dashboard; members their program's card dashboard; the others
    /// the dashboard that invites them to join their program. A SansDortevik account (the store's own card) has no
    /// program to show: its dashboard is the account's shelf alone. The program it is made for is kept, so the tab
    /// follows a change of it (OnUserCacheChanged).
    /// </summary>
    private CustomContentView CreateAccountRoot()
    {
        _accountRootLoyalty = _userCache.User?.StoreLoyalty;
        if (!_userCache.IsUserLoggedIn)
            return new LoyaltyDashboard_Anonymous();

        var isMember = _userCache.User?.IsMember == true;
        return _accountRootLoyalty switch
        {
            LoyaltyProgramEnum.Dortevik => new LoyaltyDashboard_Dortevik(isMember),
            LoyaltyProgramEnum.AirMiles => isMember ? new LoyaltyDashboard_AirMiles() : new LoyaltyDashboard_NotMember_AirMiles(),
            LoyaltyProgramEnum.SansDortevik => new LoyaltyDashboard(isMember),
            _ => isMember ? new LoyaltyDashboard_ThunderBucks() : new LoyaltyDashboard_NotMember_ThunderBucks(),
        };
    }

    /// <summary>
    /// When the user cache reports another program (a store of another program chosen), the account tab's dashboard,
    /// once made, is made again for it; the views pushed over it stay. A visitor's dashboard is the same for every
    /// program and stays: a visitor who makes an account or signs in from it chooses the store through its navigation,
    /// then gets a new main page (AuthenticationHelper.HandlePostAuthAsync).
    /// </summary>
    private void OnUserCacheChanged(object sender, PropertyChangedEventArgs e)
    {
        var stack = _navigationManager.NavigationViews[NavigationStackEnum.Account];
        if (e.PropertyName != nameof(IUserCache.LoyaltyProgram) || stack.Stack.Count == 0 || stack.Stack[0] is LoyaltyDashboard_Anonymous
            || _userCache.User?.StoreLoyalty == _accountRootLoyalty)
            return;

        _ = UseMainThreadAsync(() =>
        {
            var old = stack.Stack[0];
            var root = CreateAccountRoot();
            root.IsVisible = old.IsVisible;
            stack.Stack[0] = root;
            if (CurrentContentView == old)
                CurrentContentView = root;
            return Task.CompletedTask;
        });
    }

    /// <summary>
    /// Keeps a tab's grid in step with its stack: a pushed view joins the grid, a removed one leaves it, and the top
    /// view is shown (a push hides the view under it once its transition is over, see ChangeTabsAsync).
    /// </summary>
    private void OnStackChanged(NavigationStack stack, NotifyCollectionChangedEventArgs e)
    {
        foreach (CustomContentView view in e.OldItems ?? Array.Empty<CustomContentView>())
        {
            view.PropertyChanged -= CurrentContentView_PropertyChanged;
            stack.Container.Remove(view);
        }

        foreach (CustomContentView view in e.NewItems ?? Array.Empty<CustomContentView>())
        {
            view.InnerNavigation = this;
            // The page drives the appearing of stacked views itself (see NotifyDescendants_Appeared), so they are
            // not claimed by it as plain descendants.
            ((ICustomContent)view)._closestCustomParent = this;
            stack.Container.Add(view);
        }

        if (stack.Stack.LastOrDefault() is { } top)
            top.IsVisible = true;
    }

    /// <summary>
    /// Shows the given tab's grid (an alias goes to its tab), makes its top view the current one and marks the
    /// tab active in the bottom menu.
    /// </summary>
    private void SetCurrentNavigationStack(NavigationStackEnum navigationStackEnum, bool animated)
    {
        var target = _navigationManager.NavigationViews[navigationStackEnum];
        _navigationManager.CurrentNavigationStackType = target.NavigationType;

        foreach (var stack in _navigationManager.Stacks)
            stack.Container.IsVisible = stack == target;

        if (target.Stack.LastOrDefault() is { } top)
        {
            top.IsVisible = true;
            CurrentContentView = top;
        }

        UpdateChrome();
        UpdateShell();
    }

    private async Task EnsureRootAsync(NavigationStack stack)
    {
        if (stack.Stack.Count == 0)
            stack.Stack.Add(await stack.CreateRootAsync());
    }

    private void OnCurrentContentViewChanged(CustomContentView oldValue, CustomContentView newValue)
    {
        if (oldValue is not null)
        {
            oldValue.PropertyChanged -= CurrentContentView_PropertyChanged;
            _ = oldValue.OnDisappearing();
        }

        if (newValue is not null)
        {
            newValue.PropertyChanged += CurrentContentView_PropertyChanged;
            if (IsCurrentlyApparent)
                _ = newValue.OnAppearing();
        }

        UpdateChrome();
        _ = SetupStatusBars();
    }

    private void CurrentContentView_PropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (e.PropertyName is { } name && ChromePropertyNames.Contains(name))
            UpdateChrome();
    }

    private static readonly HashSet<string> ChromePropertyNames =
    [
        MasterPageOptions.TitleViewProperty.PropertyName,
        MasterPageOptions.ToolbarItemsViewProperty.PropertyName,
        MasterPageOptions.HeaderOverlayViewProperty.PropertyName,
        MasterPageOptions.NavigationBarVisibilityProperty.PropertyName,
        MasterPageOptions.HasBottomMenuProperty.PropertyName,
        MasterPageOptions.HasBackButtonProperty.PropertyName,
        MasterPageOptions.HeaderBackgroundColorProperty.PropertyName,
        MasterPageOptions.HeaderStrokeColorProperty.PropertyName,
        MasterPageOptions.ShadeBarsProperty.PropertyName,
        MasterPageOptions.DisableBarsProperty.PropertyName,
        MasterPageOptions.GlobalOverlayProperty.PropertyName,
    ];

    /// <summary>
    /// Copies the current view's MasterPageOptions onto the page's header, bottom menu and overlays. The back
    /// button shows only above a tab's root.
    /// </summary>
    private void UpdateChrome()
    {
        if (CurrentContentView is not { } view)
            return;

        TitleView = view.GetTitleView();
        HasTitleView = TitleView is not null;
        ToolbarItemsView = view.GetToolbarItemsView();
        HeaderOverlayView = view.GetHeaderOverlayView();
        GlobalOverlayView = view.GetGlobalOverlay();
        HeaderBackgroundColor = view.GetHeaderBackgroundColor();
        HeaderStrokeColor = view.GetHeaderStrokeColor();
        ShadeBars = view.GetShadeBars();
        DisableBars = view.GetDisableBars();
        NavigationBarVisibility = view.GetNavigationBarVisibility();
        IsBottomMenuVisible = IsBottomMenuEnabled && view.GetHasBottomMenu();
        IsBackButtonVisible = view.GetHasBackButton() && CurrentStack.Count() > 1;
    }

    private void OnNavigationBarVisibilityChanged(NavigationBarVisibilityEnum oldValue, NavigationBarVisibilityEnum newValue)
    {
        if (newValue is NavigationBarVisibilityEnum.Visible or NavigationBarVisibilityEnum.Always)
        {
            Header.TranslationY = 0;
            NavigationBarGridRow = 0;
            IsNavigationBarVisible = true;
            return;
        }

        _ = UpdateHeader(newValue);
    }

    /// <summary>
    /// Runs a header animation from progress 0 to 1; the task tells whether it ran to its end.
    /// </summary>
    private Task<bool> AnimateAsync(string name, Action<double> callback, uint length = 250, Easing easing = null,
        Action<double, bool> onFinish = null)
    {
        var tcs = new TaskCompletionSource<bool>();
        Header.Animate(name, callback, 16, length, easing, (value, cancelled) =>
        {
            onFinish?.Invoke(value, !cancelled);
            tcs.TrySetResult(!cancelled);
        });
        return tcs.Task;
    }

    public async Task SetupStatusBars()
    {
        if (CurrentContentView is IHandleStatusBars handler)
            await handler.SetupStatusBars();
        else if (CustomApp is not null)
            await CustomApp.ResetStatusBarsAsync();
    }

    /// <summary>
    /// An app link kept while the app started (LoadingPage, the sign-in's pages: no main page to follow it on) is
    /// followed once the main page shows. A followed link (but home) leaves the offers tutorial out
    /// (DeepLinkService.CanShowTutorial): the tutorial ends, also for a later first look at the feed, and the feed and
    /// the bottom menu take taps at once, also under a page the link pushed (App.MasterPage, through which the feed
    /// unlocks the menu, is only the page on top).
    /// </summary>
    protected override async Task OnCustomAppearing()
    {
        await _deepLinkService.HandleAppLinkNavigation();
        if (!_deepLinkService.CanShowTutorial)
        {
            _userCache.IsTutorialActive = false;
            (_navigationManager.NavigationViews[NavigationStackEnum.Offers].Stack.FirstOrDefault() as OffersView)?.UnLockOffersView();
            UnLockOffersView();
        }
    }

    /// <summary>
    /// The current tab's views reach the page's appearing through the page itself (see OnStackChanged).
    /// </summary>
    protected override async Task NotifyDescendants_Appeared()
    {
        await base.NotifyDescendants_Appeared();
        if (CurrentContentView is { } view)
            await view.OnAppearing();
    }

    protected override async Task NotifyDescendants_Disappeared()
    {
        await base.NotifyDescendants_Disappeared();
        if (CurrentContentView is { } view)
            await view.OnDisappearing();
    }

    public double GetBottomMenuHeight() =>
        !IsBottomMenuVisible ? 0 : BottomMenu.Height > 0 ? BottomMenu.Height : BottomMenu.HeightRequest;

    /// <summary>
    /// Called when the offers tutorial ends: the bottom menu takes taps again.
    /// </summary>
    public void UnLockOffersView() => BottomMenu.InputTransparent = false;

    #region IInnerNavigation

    public IEnumerable<CustomContentView> CurrentStack => _navigationManager.Current.Stack;

    /// <summary>
    /// The tab shown (one of the five; the other names of NavigationStackEnum lead to these).
    /// </summary>
    public NavigationStackEnum CurrentTab => _navigationManager.CurrentNavigationStackType;

    public IReadOnlyList<CustomContentView> ModalStack => Modals;

    public Task PushAsync(CustomContentView view, bool animated = false) =>
        UseMainThreadAsync(() => ChangeTabsAsync(view, animated));

    public Task PushAsync(CustomContentView view, Enum tabEnum, bool popToRootBefore) =>
        UseMainThreadAsync(async () =>
        {
            await EnsureRootAsync(_navigationManager.NavigationViews[ToStackEnum(tabEnum)]);
            await ChangeTabsAsync(view, false, popToRootBefore, ResolveTab(tabEnum));
        });

    public Task SwitchToTabAsync(Enum tabEnum, bool thenPopToRoot = false) =>
        UseMainThreadAsync(async () =>
        {
            var target = _navigationManager.NavigationViews[ToStackEnum(tabEnum)];
            await EnsureRootAsync(target);
            if (thenPopToRoot)
            {
                await RemoveFromStackAsync(target, target.Stack.Skip(1).ToArray());
                (target.Stack.FirstOrDefault() as WebViewView)?.DisplayFlyers();
            }
            SetCurrentNavigationStack(target.NavigationType, false);
        });

    public Task PopAsync(bool animated = false) =>
        UseMainThreadAsync(async () =>
        {
            var stack = _navigationManager.Current;
            if (stack.Stack.Count > 1)
                await RemoveFromStackAsync(stack, stack.Stack.Last());
        });

    public Task PopToRootAsync() =>
        UseMainThreadAsync(async () =>
        {
            var stack = _navigationManager.Current;
            await RemoveFromStackAsync(stack, stack.Stack.Skip(1).ToArray());
        });

    public Task PopToViewAsync(Type viewType) =>
        UseMainThreadAsync(async () =>
        {
            var stack = _navigationManager.Current;
            var index = stack.Stack.ToList().FindLastIndex(viewType.IsInstanceOfType);
            if (index >= 0)
                await RemoveFromStackAsync(stack, stack.Stack.Skip(index + 1).ToArray());
        });

    /// <summary>
    /// Removes the given views from whichever tab holds them; a tab's root stays.
    /// </summary>
    public Task RemoveAsync(params CustomContentView[] views) =>
        UseMainThreadAsync(async () =>
        {
            foreach (var stack in _navigationManager.Stacks)
                await RemoveFromStackAsync(stack, stack.Stack.Skip(1).Where(views.Contains).ToArray());
        });

    public Task PushModalAsync(CustomContentView modal)
    {
        modal.InnerNavigation = this;
        return AddToLookupAsync(modal);
    }

    public Task PopModalAsync() =>
        UseMainThreadAsync(() =>
        {
            if (Modals.Count > 0)
                Modals.RemoveAt(Modals.Count - 1);
            return Task.CompletedTask;
        });

    #endregion

    private Task RemoveFromStackAsync(NavigationStack stack, params CustomContentView[] views)
    {
        foreach (var view in views)
            stack.Stack.Remove(view);

        if (stack == _navigationManager.Current && stack.Stack.LastOrDefault() is { } top)
            CurrentContentView = top;

        return Task.CompletedTask;
    }

    private NavigationStackEnum ResolveTab(Enum tabEnum) =>
        _navigationManager.NavigationViews[ToStackEnum(tabEnum)].NavigationType;

    private static NavigationStackEnum ToStackEnum(Enum tabEnum) =>
        tabEnum as NavigationStackEnum? ?? throw new ArgumentOutOfRangeException(nameof(tabEnum), tabEnum, "Unknown enum value");

    #region Handlers

    private async void BackButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            if (Modals.Count > 0)
                await OnBackButtonTapped();
            else if (CurrentContentView is not { } view || !await view.HandleBackButtonAsync())
                await PopAsync(true);
        });
    }

    /// <summary>
    /// A tap on the shade closes the modal under it, unless the modal handles the back action itself.
    /// </summary>
    private async void CloseModalByOptionalModal(CustomContentView modal)
    {
        await HandleExceptionAsync(async () =>
        {
            if (modal is not null && !await modal.HandleBackButtonAsync())
                await UseMainThreadAsync(() => Task.FromResult(Modals.Remove(modal)));
        });
    }

    private void OffersTab_OffersButtonClicked(object sender, NavigationStackEnum e) => OnTabClicked(e);

    private void FlyerTab_FlyerButtonClicked(object sender, NavigationStackEnum e) => OnTabClicked(e);

    private void AislesTab_AislesButtonClicked(object sender, NavigationStackEnum e) => OnTabClicked(e);

    private void QuickShopTab_QuickShopButtonClicked(object sender, NavigationStackEnum e) => OnTabClicked(e);

    private void AccountTab_AccountButtonClicked(object sender, NavigationStackEnum e) => OnTabClicked(e);

    /// <summary>
    /// A tap on another tab opens it where it was left; a tap on the current tab goes back to its root (the flyer to
    /// its first page, the flyers).
    /// </summary>
    private async void OnTabClicked(NavigationStackEnum tab)
    {
        await HandleExceptionAsync(async () =>
        {
            var thenPopToRoot = ResolveTab(tab) == _navigationManager.CurrentNavigationStackType;
            await SwitchToTabAsync(tab, thenPopToRoot);
        });
    }

    #endregion

    /// <summary>
    /// One tab: its grid, the views pushed on it (root first) and how its root is made the first time the tab is
    /// shown.
    /// </summary>
    private sealed class NavigationStack(NavigationStackEnum navigationType, Grid container, Func<Task<CustomContentView>> createRootAsync)
    {
        public NavigationStackEnum NavigationType { get; } = navigationType;
        public Grid Container { get; } = container;
        public ObservableCollection<CustomContentView> Stack { get; } = new();
        public Task<CustomContentView> CreateRootAsync() => createRootAsync();
    }

    /// <summary>
    /// The five tabs and which one is current. NavigationViews finds a tab by its own member of NavigationStackEnum
    /// or by the other members the views name it with; Normal is the current tab.
    /// </summary>
    private sealed class NavigationManager
    {
        public NavigationManager(params NavigationStack[] stacks)
        {
            Stacks = stacks;
            NavigationViews = new StackLookup(this);
            CurrentNavigationStackType = stacks[0].NavigationType;
        }

        public IReadOnlyList<NavigationStack> Stacks { get; }
        public StackLookup NavigationViews { get; }
        public NavigationStackEnum CurrentNavigationStackType { get; set; }
        public NavigationStack Current => NavigationViews[CurrentNavigationStackType];

        public bool TrySetNavigationStackType(NavigationStackEnum navigationStackEnum)
        {
            var target = NavigationViews.Find(navigationStackEnum);
            if (target is null || target.NavigationType == CurrentNavigationStackType)
                return false;

            CurrentNavigationStackType = target.NavigationType;
            return true;
        }

        public sealed class StackLookup(NavigationManager manager)
        {
            public NavigationStack this[NavigationStackEnum navigationStackEnum] =>
                Find(navigationStackEnum) ?? throw new ArgumentOutOfRangeException(nameof(navigationStackEnum), navigationStackEnum, "Unknown enum value");

            public NavigationStack Find(NavigationStackEnum navigationStackEnum)
            {
                var tab = navigationStackEnum switch
                {
                    NavigationStackEnum.Normal => manager.CurrentNavigationStackType,
                    NavigationStackEnum.Home => NavigationStackEnum.Offers,
                    NavigationStackEnum.Ecomm or NavigationStackEnum.Search => NavigationStackEnum.Aisles,
                    NavigationStackEnum.Purchases or NavigationStackEnum.Favorites => NavigationStackEnum.QuickShop,
                    // TruffleHog_1 is where a newly linked card sends the user: the account tab and its card.
                    NavigationStackEnum.Account_Loyalty or NavigationStackEnum.Profile or NavigationStackEnum.Program
                        or NavigationStackEnum.TruffleHog_1 => NavigationStackEnum.Account,
                    _ => navigationStackEnum,
                };
                return manager.Stacks.FirstOrDefault(x => x.NavigationType == tab);
            }
        }
    }
}
