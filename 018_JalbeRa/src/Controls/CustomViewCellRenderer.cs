/*
 * Android renderer for CustomViewCell. It builds the native row through the base renderer, then
 * paints a state-dependent background (optionally with a ripple) and sets an accessibility
 * description. When the cell's colour or accessibility properties change, it repeats the matching
 * update. The last built view is kept in _view, which both update methods read, so property
 * changes that arrive before GetCellCore has run are ignored. Both updates run their work through
 * the exception handling service.
 */
using Android.Content;
using Android.Content.Res;
using Android.Graphics.Drawables;
using Android.Views;
using JalbeRa.Extensions;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Controls.Handlers.Compatibility;
using Microsoft.Maui.Controls.Platform;
using Java.Lang;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;
using JalbeRa.Services;
using System;
using View = Android.Views.View;

namespace JalbeRa.Controls;

public class CustomViewCellRenderer : ViewCellRenderer
{
	/// <summary>
	/// Most recent native view returned by GetCellCore; reused by every later background or
	/// accessibility update.
	/// </summary>
	private View? _view = null;
	private static IExceptionHandlingService _exceptionHandlingService => DependencyService.Get<IExceptionHandlingService>();

	protected void HandleException(Action action)
	{
		_exceptionHandlingService.Handle(() => { action.Invoke(); });
	}

	#region View cell
	protected override View? GetCellCore(Cell item, View? convertView, ViewGroup? parent, Context? context)
	{
		_view = base.GetCellCore(item, convertView, parent, context);

		if (_view != null)
		{
			// Applied only after the base renderer has produced a view, so the new row reflects
			// the cell's current colours and description.
			UpdateBackground((CustomViewCell)item);
			UpdateAccessibility((CustomViewCell)item);
		}

		return _view;
	}

	protected override void OnCellPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs args)
	{
		if (sender is CustomViewCell customViewCell && _view != null)
		{
			switch (args.PropertyName)
			{
				case "Android_HighlightColor":
				case nameof(CustomViewCell.BackgroundPressedColor):
				case nameof(CustomViewCell.BackgroundColor):
					UpdateBackground(customViewCell);
					break;
				case nameof(CustomViewCell.AutomationId):
				case nameof(CustomViewCell.StyleId):
					UpdateAccessibility(customViewCell);
					break;
			}
		}
	}

	#region Background
	private void UpdateBackground(CustomViewCell customViewCell)
	{
		HandleException(() =>
		{
			// Skips a view whose Java handle is zero, as native calls on it would fail.
			if (customViewCell != null && _view != null && _view.Handle != System.IntPtr.Zero)
			{
				//Background
				var gradientBackground = new GradientDrawable();
				// Order matters: Android uses the first matching state set, so an enabled pressed
				// view gets BackgroundPressedColor and any other enabled view gets
				// BackgroundColor.
				var colorStateList =
					(ColorStateList)new ColorStateListBuilder(2)
					{
						[[global::Android.Resource.Attribute.StateEnabled, global::Android.Resource.Attribute.StatePressed]] = customViewCell.BackgroundPressedColor.ToNonNullable(),
						[[global::Android.Resource.Attribute.StateEnabled]] = customViewCell.BackgroundColor.ToNonNullable(),
					};

				gradientBackground.SetColor(colorStateList);

				// A null or transparent highlight means no ripple, only the plain state
				// background.
				if (customViewCell.Android_HighlightColor != null
					&& customViewCell.Android_HighlightColor != Colors.Transparent)
				{
					//Background hightlight
					var gradientHighlight = new GradientDrawable();
					// This opaque white drawable serves as the ripple mask, limiting the ripple to
					// the view's bounds.
					gradientHighlight.SetColor(Colors.White.ToAndroid());

					var rippleColorStateList =
						(ColorStateList)new ColorStateListBuilder(1)
						{
							[[global::Android.Resource.Attribute.StateEnabled]] = customViewCell.Android_HighlightColor.ToNonNullable(),
						};

					var rippleDrawable = new RippleDrawable(rippleColorStateList, gradientBackground, gradientHighlight);

					_view.SetBackground(rippleDrawable);
				}
				else
				{
					_view.SetBackground(gradientBackground);
				}
			}
		});
	}
	#endregion

	#region Accessibility
	protected void UpdateAccessibility(CustomViewCell customViewCell)
	{
		HandleException(() =>
		{
			// Fills the description only while it is empty, so after the first set, later
			// AutomationId or StyleId changes leave it unchanged.
			if (string.IsNullOrEmpty(_view.ContentDescription))
			{
				_view.SetContentDescription(customViewCell, customViewCell.GetAccessibilityValue());
			}
		});
	}
	#endregion
	#endregion
}
