/*
 * Tints an Android progress bar from the CustomProgressBar's color properties, with separate
 * enabled and disabled colors for the fill and for the track behind it. Both tint lists are built
 * when the handler connects and rebuilt when the control forwards a change to one of its four
 * mapped color properties. Each update goes through HandleException and returns early when there
 * is no native bar.
 */
using Android.Graphics;
using Microsoft.Maui.Handlers;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using static Android.Graphics.PorterDuff;

namespace JalbeRa.Controls;

public class CustomProgressBarHandler : ProgressBarHandler
{
	protected void HandleException(Action action) => HandlerHelper.HandleException<ViewHandler>(this, action);

	protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);

	protected new CustomProgressBar? VirtualView => base.VirtualView as CustomProgressBar;

	protected override void ConnectHandler(Android.Widget.ProgressBar platformView)
	{
		base.ConnectHandler(platformView);

		InitialUpdates();
	}

	protected override void DisconnectHandler(Android.Widget.ProgressBar platformView)
	{
		base.DisconnectHandler(platformView);
	}

	protected void UpdateProgressColors()
	{
		HandleException(() =>
		{
			if (PlatformView is not Android.Widget.ProgressBar platformView)
			{
				return;
			}

			// The two entries key on the enabled state and its negation (the negated attribute
			// id), so the native bar switches between the colors by itself when enabled changes,
			// with no handler call needed.
			platformView.ProgressTintList = (Android.Content.Res.ColorStateList)new ColorStateListBuilder(numStates: 2)
			{
				[[Android.Resource.Attribute.StateEnabled]] = VirtualView?.ProgressColor.ToNonNullable()!,
				[[-Android.Resource.Attribute.StateEnabled]] = VirtualView?.ProgressBarProgressDisabledColor.ToNonNullable()!,
			};
		});
	}

	protected void UpdateSecondaryProgressColors()
	{
		HandleException(() =>
		{
			if (PlatformView is not Android.Widget.ProgressBar platformView)
			{
				return;
			}

			// SrcIn keeps the track drawable's shape but replaces its color with the tint.
			platformView.ProgressBackgroundTintMode = Mode.SrcIn;

			platformView.ProgressBackgroundTintList = (Android.Content.Res.ColorStateList)new ColorStateListBuilder(numStates: 2)
			{
				[[Android.Resource.Attribute.StateEnabled]] = VirtualView?.ProgressBarSecondaryProgressColor.ToNonNullable()!,
				[[-Android.Resource.Attribute.StateEnabled]] = VirtualView?.ProgressBarSecondaryProgressDisabledColor.ToNonNullable()!,
			};
		});
	}

	public void InitialUpdates()
	{
		UpdateProgressColors();
		UpdateSecondaryProgressColors();
	}

	public void OnPropertyChanged(string? propertyName = null)
	{
		switch (propertyName)
		{
			// ProgressColor is the inherited fill color, so a change to it rebuilds the same
			// two-state list as the disabled fill color.
			case nameof(CustomProgressBar.ProgressColor):
			case nameof(CustomProgressBar.ProgressBarProgressDisabledColor):
				UpdateProgressColors();
				break;

			case nameof(CustomProgressBar.ProgressBarSecondaryProgressColor):
			case nameof(CustomProgressBar.ProgressBarSecondaryProgressDisabledColor):
				UpdateSecondaryProgressColors();
				break;
		}
	}
}
