/*
 * A debug page that fires a server maintenance event through the events service, or runs the
 * server-maintenance check with the page's cancellation token, each inside HandleExceptionAsync.
 */
using System;
using Food.Application.UseCases.Account;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MaintenancePage : CustomContentPage
{
	/// <summary>
	/// Expression-bodied, so DependencyService.Get runs on every access rather than being cached.
	/// </summary>
	private static IEventsService _eventsService => DependencyService.Get<IEventsService>();

	private static ICheckServerMaintenance _checkServerMaintenance => DependencyService.Get<ICheckServerMaintenance>();

	public MaintenancePage()
	{
		InitializeComponent();
		base.BindingContext = this;
	}

	private async void TriggerMaintenanceButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			await _eventsService.TriggerServerMaintenanceAsync();
		});
	}

	private async void CheckForMaintenanceButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			await _checkServerMaintenance.ExecuteAsync(base._cancellationToken);
		});
	}
}
