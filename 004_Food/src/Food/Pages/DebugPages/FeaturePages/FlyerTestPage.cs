/*
 * A debug page whose buttons each open a fixed store flyer address in a WebViewPage pushed onto
 * the navigation stack. Each click handler passes its work as a delegate to HandleExceptionAsync
 * from the base page instead of running it directly in the async void handler. GenerateWebView
 * gives every button the same flyer-mode settings, so the pushed pages differ only by address.
 */
using System;
using Food.Definitions.Models.WebViews;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class FlyerTestPage : CustomContentPage
{
	public FlyerTestPage()
	{
		InitializeComponent();
		// The page binds to itself, so XAML bindings resolve against this instance's members.
		base.BindingContext = this;
	}

	private async void OpenCanadianTireWebviewButton_Clicked(object sender, EventArgs e)
	{
		// The view is built inside the delegate, so a bad address fails within
		// HandleExceptionAsync rather than before it.
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.canadiantire.ca/fr/circulaires.html"));
			await base.Navigation.PushAsync(view);
		});
	}

	private async void OpenWalmartWebviewButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.walmart.ca/en/flyer?icid=home_page_other_weekly_flyer_d_128753_7Y5EU5KV4E "));
			await base.Navigation.PushAsync(view);
		});
	}

	private async void OpenMaxiWebviewButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.maxi.ca/fr/print-flyer "));
			await base.Navigation.PushAsync(view);
		});
	}

	private async void OpenRonaWebviewButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.rona.ca/fr/circulaire"));
			await base.Navigation.PushAsync(view);
		});
	}

	private async void OpenCanacWebviewButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.canac.ca/fr/circulaire-reguliere"));
			await base.Navigation.PushAsync(view);
		});
	}

	private async void OpenBMRWebviewButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async delegate
		{
			WebViewPage view = new WebViewPage(GenerateWebView("https://www.bmr.ca/fr/circulaire"));
			await base.Navigation.PushAsync(view);
		});
	}

	private WebViewView GenerateWebView(string url)
	{
		// new Uri(string) throws UriFormatException for a string that is not an absolute URI, so
		// any address added for a new button must be absolute. The flags mark the view as a flyer
		// page tracking a specific flyer, with flyer display on click and custom deep links on;
		// the progress bar is enabled but not shown on navigation requests.
		return new WebViewView(new Uri(url), null, isTrackingSpecificFlyerPage: true, canDisplayFlyersOnClick: true, isFlyerPage: true, showProgressBarOnNavigationRequested: false, swipeTutorialText: "", enableProgressBar: true, swipeTutorialHidesAfterSeenOnce: false, isSpecificLinkPage: false, enableCustomDeepLinks: true);
	}
}
