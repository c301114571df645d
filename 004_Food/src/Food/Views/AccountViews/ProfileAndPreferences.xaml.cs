/*
 * Code-behind for an account profile and preferences page whose buttons each open another view.
 * Services are fetched from DependencyService on every access rather than stored. Each click
 * handler runs its work inside HandleExceptionAsync and then UseLockAsync before pushing a view,
 * mostly a web view from the web view service, onto InnerNavigation. The manage-login flow also
 * refreshes the user's details once its web view disappears. The page binds to itself, so the XAML
 * reads its public properties directly.
 */
#region

using System;
using System.CodeDom.Compiler;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Pages.Stores;
using Food.Resources;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Food.Views.WebViews;
using Food.Views.OffersViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using Microsoft.Maui.Controls;

#endregion

namespace Food.Views.AccountViews;

public partial class ProfileAndPreferences
{
	#region Fields

	/// <summary>
	/// Static expression-bodied accessor: each read calls DependencyService.Get again, so every
	/// instance sees whatever service is registered at that moment.
	/// </summary>
	private static IUserCache _userCache => DependencyService.Get<IUserCache>();

	private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();

	private static IUpdateAccountUserDetails _updateAccountUserDetails =>
		DependencyService.Get<IUpdateAccountUserDetails>();

	private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();

	private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

	public IEnvironmentConfigsService EnvConfigs => _env;

	/// <summary>
	/// Defaults to true, but the constructor always overwrites it from the app context and
	/// environment config.
	/// </summary>
	public static readonly BindableProperty IsDeliveryButtonVisibleProperty =
		BindableProperty.Create(nameof(IsDeliveryButtonVisible), typeof(bool), typeof(ProfileAndPreferences), true,
			BindingMode.OneWay);

	#endregion

	#region Construtors

	public ProfileAndPreferences()
	{
		var appContext = DependencyService.Get<IAppContext>();
		// True only when the app context flag is false and EnableEcomm is true; for example, flag
		// false and EnableEcomm false gives false.
		IsDeliveryButtonVisible = !appContext.IsBranoZoOrSyveLin && _env.EnableEcomm;

		InitializeComponent();
		// Binding to the page itself lets the XAML use UserCache, EnvConfigs,
		// ShowElectronicOrPaperReceipts and IsDeliveryButtonVisible.
		BindingContext = this;
	}

	#endregion

	#region Properties

	public bool IsDeliveryButtonVisible
	{
		get => (bool)GetValue(IsDeliveryButtonVisibleProperty);
		set => SetValue(IsDeliveryButtonVisibleProperty, value);
	}

	#endregion

	protected override Task OnCustomAppearing()
	{
		// The tracking call runs synchronously inside HandleException, so a completed task is
		// returned once it finishes.
		HandleException(() =>
		{
			_trackingService.TrackAccountProfileAndPreferencePage(GetType());
		});

		return Task.CompletedTask;
	}

	#region Methods

	public IUserCache UserCache => _userCache;

	/// <summary>
	/// A null user gives false, because both null-conditional reads compare to true; a user with
	/// WasMember true and IsMember false gives true.
	/// </summary>
	public bool ShowElectronicOrPaperReceipts => _userCache.User?.IsMember == true || _userCache.User?.WasMember == true;

	/// <summary>
	/// This is async void because it is an event handler, so failures are routed through
	/// HandleExceptionAsync instead of being awaited by a caller.
	/// </summary>
	private async void LogoutButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () => { await UseLockAsync(async () => { await App.SignOutAsync(); }); });
	}

	private async void ManageLoginButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				var manageAccountView = _webviews.GetManageAccountWebView();
				// The handler is attached to the freshly created view, so each opening subscribes
				// only once, to that instance.
				manageAccountView.Disappeared += async () => { await UpdateUserDetails(); };

				await InnerNavigation.PushAsync(manageAccountView, true);
			});
		});
	}

	private async Task UpdateUserDetails()
	{
		await HandleExceptionAsync(async () =>
		{
			// The update runs under its own lock, separate from the one taken when the web view
			// was pushed.
			await UseLockAsync(async () => { await _updateAccountUserDetails.ExecuteAsync(); });
		});
	}

	private async void DortevikEditAddressAndPhoneNumbersButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetModifyAddressWebViewAsync(), true);
			});
		});
	}

	private async void DeliveryAddressButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetDeliveryAddressWebViewAsync(), true);
			});
		});
	}

	private async void PaymentMethodsButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetPaymentMethodsWebViewAsync(), true);
			});
		});
	}

	private async void ProductSubstitutionsButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetAccountSettingsWebViewAsync(), true);
			});
		});
	}

	private async void UnlimitedDeliveryButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetUnlimitedDeliveryPassWebViewAsync(), true);
			});
		});
	}

	private async void ReceiptsButton_Clicked(object sender, EventArgs e)
	{
		// ReceiptsView is pushed without animation, unlike the web views pushed elsewhere.
		await HandleExceptionAsync(async () => { await UseLockAsync(async () => { await InnerNavigation.PushAsync(new ReceiptsView(), false); }); });
	}

	private async void PreferredStoreButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// Unlike the other handlers, this one pushes onto Navigation rather than
				// InnerNavigation.
				await Navigation.PushAsync(new StoreSelectionPage(null, false, true, true), true);
			});
		});
	}

	private async void PreferencesButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await InnerNavigation.PushAsync(await _webviews.GetCardConsentWebViewAsync(), false);
			});
		});
	}

	private async void DeleteAccountButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// The delete event is tracked before the push, so it is recorded even if
				// navigation then fails.
				_trackingService.TrackAccountDelete(GetType());

				await InnerNavigation.PushAsync(new DeleteAccountView(), false);
			});
		});
	}

	#endregion
}
