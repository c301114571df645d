/*
 * Shows a store as a shelf item, loading its data through a dependency-service use case whenever
 * the item appears or is refreshed. The loaded view model replaces the bindable property, and the
 * store name becomes the subtitle. Clicking pushes a store selection page.
 */
namespace Food.Components.Account;

using Food.Application.UseCases.Stores;
using Food.Application.ViewModels.Stores;
using Food.Pages.Stores;
using Food.Resources;
using JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class StoreShelfItem : ShelfItem
{
	public StoreShelfItem()
	{
		Clicked += FavouriteStore_Clicked;

		InitializeComponent();
	}

	/// <summary>
	/// This is resolved again on every access rather than cached.
	/// </summary>
	private static ILoadStoreData _loadStoreData => DependencyService.Get<ILoadStoreData>();

	protected override async Task OnCustomAppearing()
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLoadingAsync(async () =>
			{
				await LoadStoreData();
			});
		});
	}

	protected override Task OnRefreshRequested()
	{
		// The returned task completes at once, so callers don't wait for the load.
		HandleException(async () => await LoadStoreData());

		return Task.CompletedTask;
	}

	public StoreShelftItemViewModel? StoreShelftItemViewModel
	{
		get => (StoreShelftItemViewModel)GetValue(StoreShelftItemViewModelProperty);
		set => SetValue(StoreShelftItemViewModelProperty, value);
	}

	/// <summary>
	/// The single default instance is shared by all items until each loads its own. OneWayToSource
	/// pushes assigned values out to the binding source.
	/// </summary>
	public static readonly BindableProperty StoreShelftItemViewModelProperty = BindableProperty.Create(nameof(StoreShelftItemViewModel), typeof(StoreShelftItemViewModel), typeof(StoreShelfItem), new StoreShelftItemViewModel(), BindingMode.OneWayToSource);

	private async Task LoadStoreData()
	{
		// Sends the current store and replaces the whole view model with the result; a null result
		// leaves an empty subtitle.
		StoreShelftItemViewModel = await _loadStoreData.ExecuteAsync(StoreShelftItemViewModel!.Store);

		Subtitle = StoreShelftItemViewModel?.Store.Name ?? string.Empty;
	}

	private async void FavouriteStore_Clicked(object? sender, EventArgs e)
	{
		await HandleExceptionAsync(async () => await Navigation.PushAsync(new StoreSelectionPage(null, false, true, true)));
	}
}
