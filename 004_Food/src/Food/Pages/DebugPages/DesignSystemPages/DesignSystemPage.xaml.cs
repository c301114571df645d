/*
 * A debug page that, when a navigation link or design-system button is clicked, creates the page
 * type held by that control and pushes it. Both handlers run inside the base class's
 * HandleExceptionAsync and UseLockAsync.
 */
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class DesignSystemPage : CustomContentPage
{
	
	public DesignSystemPage()
	{
		InitializeComponent();

		// Bindings in the scroll view resolve against this page's own members.
		DesignSystemPageScrollView.BindingContext = this;
	}

	private async void NavigationLink_Clicked(object? sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// Another sender type, or a null TargetPageType, does nothing.
				if (sender is NavigationLinkMenuItem navigationMenuItem
					&& navigationMenuItem.TargetPageType is Type targetPageType)
				{
					// The target type needs a public parameterless constructor, and must derive
					// from Page or the cast throws.
					await Navigation.PushAsync((Page)Activator.CreateInstance(targetPageType)!);
				}
			});
		});
	}

	private async void DesignSystemNavigationButton_Clicked(object? sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				if (sender is DesignSystemNavigationButton navigateMenuItem
					&& navigateMenuItem.TargetPageType is Type targetPageType)
				{
					await Navigation.PushAsync((Page)Activator.CreateInstance(targetPageType)!);
				}
			});
		});
	}
}
