/*
 * A scroll view handler that, after the base handler connects the platform view, fills in an empty
 * AutomationId from GetAccessibilityValue, running that step through the shared exception helper.
 * OnPropertyChanged is an empty hook that CustomScrollView calls on Android for each property
 * change.
 */
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using JalbeRa.Extensions;
using JalbeRa.Helpers;

namespace JalbeRa.Controls;

public class CustomScrollViewHandler : ScrollViewHandler
{
	protected void HandleException(Action action)
		=> HandlerHelper.HandleException<ViewHandler>(this, action);
	protected Task HandleExceptionAsync(Func<Task> asyncAction) 
		=> HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);

	protected new CustomScrollView VirtualView => base.VirtualView as CustomScrollView;

	protected override void ConnectHandler(MauiScrollView platformView)
	{
		base.ConnectHandler(platformView);
		UpdateAccessibility();
	}

	protected override void DisconnectHandler(MauiScrollView platformView)
	{
		base.DisconnectHandler(platformView);
	}

	public void OnPropertyChanged(string propertyName = null)
	{
	}

	protected void UpdateAccessibility()
	{
		HandleException(() =>
		{
			// Only a null or empty AutomationId is replaced, so a value set in markup or code
			// stays.
			if (string.IsNullOrEmpty(VirtualView.AutomationId))
			{
				VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
			}
		});
	}
}
