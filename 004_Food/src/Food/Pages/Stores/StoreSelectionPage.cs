using System.Collections.ObjectModel;
using Food.Application.Services;
using Food.Application.UseCases.Stores;
using Food.Application.ViewModels.Stores;
using Food.Components.Stores;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.ViewModels;

namespace Food.Pages.Stores;

/// <summary>
/// The state of the store selection: the stores found for the search, and the one whose details are shown.
/// </summary>
public class StoreSelectionViewModel : BaseViewModel
{
    private string _searchText = string.Empty;
    private StoreViewModel _selectedStore;

    /// <summary>
    /// A new user must choose a store before going on.
    /// </summary>
    public bool IsNewUser { get; init; }

    public ObservableCollection<StoreViewModel> Stores { get; } = new();

    public string SearchText
    {
        get => _searchText;
        set
        {
            _searchText = value;
            RaisePropertyChanged(nameof(SearchText));
        }
    }

    public StoreViewModel SelectedStore
    {
        get => _selectedStore;
        set
        {
            _selectedStore = value;
            RaisePropertyChanged(nameof(SelectedStore));
            RaisePropertyChanged(nameof(HasSelectedStore));
        }
    }

    public bool HasSelectedStore => SelectedStore is not null;
}

/// <summary>
/// Lets the user find a store (all active stores, or those matching the search) and choose it as preferred
/// store in its details. The caller waiting on the TaskCompletionSource gets true once a store was chosen, false
/// when the user left without one.
/// </summary>
public class StoreSelectionPage : CustomContentPage
{
    private static IGetActiveStores _getActiveStores => DependencyService.Get<IGetActiveStores>();
    private static ISearchActiveStores _searchActiveStores => DependencyService.Get<ISearchActiveStores>();
    private static IStoresService _storesService => DependencyService.Get<IStoresService>();

    private readonly TaskCompletionSource<bool> _tcs;
    private readonly bool _mustSelectStore;
    private readonly StoreDetails _storeDetails;
    private bool _storeSelected;

    public StoreSelectionPage(TaskCompletionSource<bool> tcs, bool mustSelectStore = false, bool showBackButton = false, bool isFromProfile = false)
    {
        _tcs = tcs;
        _mustSelectStore = mustSelectStore;
        Vm = new StoreSelectionViewModel { IsNewUser = mustSelectStore };
        BindingContext = Vm;
        Title = AccountTextResource.StoreSelectionPage_Title;
        Vm.PropertyChanged += (_, e) =>
        {
            if (e.PropertyName == nameof(StoreSelectionViewModel.HasSelectedStore))
                Title = Vm.HasSelectedStore ? AccountTextResource.StoreSelectionPage_Title_Selected : AccountTextResource.StoreSelectionPage_Title;
        };

        NavigationPage.SetHasBackButton(this, showBackButton);
        NavigationPage.SetBackButtonTitle(this, string.Empty);
        BackgroundColor = StaticResource.LightBackgroundColor;

        var search = new SearchBar { Placeholder = AccountTextResource.StoreSelectionPage_SearchPlaceholder };
        search.SetBinding(Microsoft.Maui.Controls.SearchBar.TextProperty, nameof(StoreSelectionViewModel.SearchText));
        search.SearchButtonPressed += async (_, _) => await HandleExceptionAsync(LoadStoresAsync);

        var list = new CollectionView
        {
            SelectionMode = SelectionMode.Single,
            ItemTemplate = new DataTemplate(() =>
            {
                var name = new Label { Style = StaticStyle.H5Label };
                name.SetBinding(Label.TextProperty, nameof(StoreViewModel.Name));
                var address = new Label { Style = StaticStyle.BodySmall, TextColor = StaticResource.GrayTextColor };
                address.SetBinding(Label.TextProperty, nameof(StoreViewModel.FormattedStreetAddress));
                return new VerticalStackLayout { Padding = new Thickness(16, 12), Children = { name, address } };
            }),
        };
        list.SetBinding(ItemsView.ItemsSourceProperty, nameof(StoreSelectionViewModel.Stores));
        list.SetBinding(SelectableItemsView.SelectedItemProperty, nameof(StoreSelectionViewModel.SelectedStore), BindingMode.TwoWay);
        list.SetBinding(IsVisibleProperty, nameof(StoreSelectionViewModel.HasSelectedStore), converter: JalbeRa.Converters.StaticConverters.Falsy);

        _storeDetails = new StoreDetails { IsFromProfile = isFromProfile };
        _storeDetails.SetBinding(StoreDetails.StoreProperty, nameof(StoreSelectionViewModel.SelectedStore));
        _storeDetails.SetBinding(IsVisibleProperty, nameof(StoreSelectionViewModel.HasSelectedStore));
        _storeDetails.Selected += OnStoreSelectedAsync;
        _storeDetails.GoBackRequested += OnGoBackRequestedAsync;

        var loading = new ActivityIndicator { HorizontalOptions = LayoutOptions.Center };
        loading.SetBinding(ActivityIndicator.IsRunningProperty, new Binding(nameof(IsLoading), source: this));
        loading.SetBinding(IsVisibleProperty, new Binding(nameof(IsLoading), source: this));

        Content = new Grid
        {
            RowDefinitions = { new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Auto), new RowDefinition(GridLength.Star) },
            Children = { search, loading, list, _storeDetails },
        };
        Grid.SetRow(loading, 1);
        Grid.SetRow(list, 2);
        Grid.SetRow(_storeDetails, 2);
    }

    public StoreSelectionViewModel Vm { get; }

    protected override async Task OnCustomAppearing()
    {
        if (_firstTimeForInstance)
            await HandleExceptionAsync(LoadStoresAsync);
    }

    /// <summary>
    /// All active stores for an empty search, else the stores matching it.
    /// </summary>
    private async Task LoadStoresAsync()
    {
        await UseLoadingAsync(async () =>
        {
            var stores = string.IsNullOrWhiteSpace(Vm.SearchText)
                ? _getActiveStores.ExecuteAsync()
                : _searchActiveStores.ExecuteAsync(Vm.SearchText.Trim());

            // A store found by the search is shown as the store list holds it, with its services' descriptions.
            var found = new List<StoreViewModel>();
            await foreach (var store in stores.WithCancellation(_cancellationToken))
                found.Add(new StoreViewModel(await _storesService.GetStoreAsync(store.Id) ?? store));

            await UseMainThreadAsync(() =>
            {
                Vm.SelectedStore = null;
                Vm.Stores.Clear();
                foreach (var store in found)
                    Vm.Stores.Add(store);
                return Task.CompletedTask;
            });
        });
    }

    /// <summary>
    /// The page leaves before the caller hears of the store, so the caller's next page (the join invitation,
    /// the onboarding) is pushed over the page below it, not popped in its place.
    /// </summary>
    private async Task OnStoreSelectedAsync()
    {
        _storeSelected = true;
        await UseMainThreadAsync(() => Navigation.PopAsync());
        _tcs?.TrySetResult(true);
    }

    /// <summary>
    /// From a store's details: back to the list, or, when opened from the profile, out of the page.
    /// </summary>
    private async Task OnGoBackRequestedAsync()
    {
        if (_storeDetails.IsFromProfile)
            await OnStoreSelectedAsync();
        else
            await UseMainThreadAsync(() => Task.FromResult(Vm.SelectedStore = null));
    }

    /// <summary>
    /// Back from a store's details goes to the list; back from the list leaves without a store, unless one must
    /// be chosen.
    /// </summary>
    protected override bool OnBackButtonPressed()
    {
        if (Vm.HasSelectedStore)
        {
            Vm.SelectedStore = null;
            return true;
        }

        if (_mustSelectStore && !NavigationPage.GetHasBackButton(this))
            return true;

        _tcs?.TrySetResult(false);
        return base.OnBackButtonPressed();
    }

    protected override Task OnCustomDisappearing()
    {
        // Leaving by the navigation bar's back button answers the caller too.
        if (!_storeSelected && !Navigation.NavigationStack.Contains(this))
            _tcs?.TrySetResult(false);
        return Task.CompletedTask;
    }
}
