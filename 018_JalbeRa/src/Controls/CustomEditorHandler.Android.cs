/*
 * Draws a CustomEditor on Android as an AppCompatEditText with colors, padding and borders that
 * depend on its state. ConnectHandler applies every setting once. After that, the editor passes
 * each changed property name to OnPropertyChanged, which reruns only the matching update.
 * Background and border colors come from two ColorStateLists, rebuilt from the editor's properties
 * each time they are read. The bottom-border variant paints its border with a vertical gradient
 * shader, while every other variant uses a stroked GradientDrawable.
 */
using Android.Content.Res;
using Android.Graphics.Drawables;
using Android.Graphics.Drawables.Shapes;
using Android.Views;
using AndroidX.AppCompat.Widget;
using Java.Lang;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using AndroidAttr = Android.Resource.Attribute;
using Color = Android.Graphics.Color;
using Shader = Android.Graphics.Shader;
using String = System.String;
using View = Android.Views.View;

namespace JalbeRa.Controls;

public partial class CustomEditorHandler : EditorHandler
{
	protected void HandleException(System.Action action) => HandlerHelper.HandleException(this, action);
	protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync(this, asyncAction);
	
	/// <summary>
	/// The cast yields null for any Editor that is not a CustomEditor, and the update methods
	/// dereference it with '!', so they expect a CustomEditor.
	/// </summary>
	protected CustomEditor? VirtualView => base.VirtualView as CustomEditor;
	
	protected override void ConnectHandler(AppCompatEditText platformView)
	{
		base.ConnectHandler(platformView);

		// These calls depend on the base connection having created PlatformView and set
		// VirtualView.
		UpdateGravity();
		UpdateScrolling();
		UpdatePadding();

		UpdatePlaceholderColor();
		UpdateTextColor();

		UpdateBackgroundAndBorderColor();

		UpdateAccessibility();
	}

	protected override void DisconnectHandler(AppCompatEditText platformView)
	{
		base.DisconnectHandler(platformView);
	}

	/// <summary>
	/// nameof keeps only the last identifier, so each case matches a bare name such as "Padding".
	/// Names not listed here fall through and do nothing.
	/// </summary>
	public void OnPropertyChanged(string? propertyName = null)
	{
		switch (propertyName)
		{
			case nameof(VirtualView.Padding):
				UpdatePadding();
				break;
			case nameof(VirtualView.PlaceholderColor):
			case nameof(VirtualView.PlaceholderDisabledColor):
				UpdatePlaceholderColor();
				break;
			case nameof(VirtualView.TextColor):
			case nameof(VirtualView.TextDisabledColor):
				UpdateTextColor();
				break;
			case nameof(VirtualView.Android_BorderFocusedPressedColor):
			case nameof(VirtualView.Android_BorderPressedColor):
			case nameof(VirtualView.BackgroundDisabledColor):
			case nameof(VirtualView.BackgroundFocusedColor):
			case nameof(VirtualView.BorderColor):
			case nameof(VirtualView.BorderDisabledColor):
			case nameof(VirtualView.BorderFocusedColor):
			case nameof(VirtualView.BorderWidth):
			case nameof(VirtualView.CornerRadius):
			// Height is included because the bottom-border shader places its stop and gradient
			// length from the view height.
			case nameof(VirtualView.Height):
			case nameof(VirtualView.IsBorderVisible):
			case nameof(VirtualView.IsFocused):
			case nameof(VirtualView.Variant):
			case nameof(VirtualView.BackgroundColor):
				UpdateBackgroundAndBorderColor();
				break;
			case nameof(VirtualView.AutomationId):
			case nameof(VirtualView.StyleId):
				UpdateAccessibility();
				break;
		}
	}

	protected void UpdateGravity()
	{
		HandleException(() =>
		{
			// Top gravity keeps multi-line text starting at the top instead of centred vertically.
			PlatformView.Gravity = GravityFlags.Top;
		});
	}

	protected void UpdatePadding()
	{
		HandleException(() =>
		{
			// Each side is converted from device-independent units to pixels, so the default
			// Thickness(5, 0) gives 5 dp on the left and right and none on the top and bottom.
			PlatformView.SetPadding(HandlerHelper.DpToPixels(VirtualView!.Padding.Left), HandlerHelper.DpToPixels(VirtualView.Padding.Top), HandlerHelper.DpToPixels(VirtualView.Padding.Right), HandlerHelper.DpToPixels(VirtualView.Padding.Bottom));
		});
	}

	protected void UpdatePlaceholderColor()
	{
		HandleException(() =>
		{
			// Two entries are enough here: enabled selects the normal color, and the negated
			// StateEnabled matches the disabled state.
			PlatformView.SetHintTextColor((ColorStateList)new ColorStateListBuilder(2)
			{
				[new[] { AndroidAttr.StateEnabled }]  = VirtualView!.PlaceholderColor.ToNonNullable(),
				[new[] { -AndroidAttr.StateEnabled }] = VirtualView.PlaceholderDisabledColor.ToNonNullable(),
			});
		});
	}

	protected void UpdateTextColor()
	{
		HandleException(() =>
		{
			PlatformView.SetTextColor((ColorStateList)new ColorStateListBuilder(2)
			{
				[new[] { AndroidAttr.StateEnabled }]  = VirtualView!.TextColor.ToNonNullable(),
				[new[] { -AndroidAttr.StateEnabled }] = VirtualView.TextDisabledColor.ToNonNullable(),
			});
		});
	}

	protected void UpdateBackgroundAndBorderColor()
	{
		HandleException(() =>
		{
			// Only BottomBorder takes the shader path. FullBorder, Filled and Outlined all reach
			// the stroked drawable through default.
			switch (VirtualView!.Variant)
			{
				case CustomEditor.VariantEnum.BottomBorder:
					UpdateFilledBackgroundAndBorderColor();
					break;
				case CustomEditor.VariantEnum.FullBorder:
				default:
					UpdateSecondaryBackgroundAndBorderColor();
					break;
			}
		});
	}

	/// <summary>
	/// No HandleException wrapper is needed here because UpdateBackgroundAndBorderColor already
	/// calls this inside one.
	/// </summary>
	protected void UpdateFilledBackgroundAndBorderColor()
	{
		var background = new PaintDrawable()
		{
			Shape = new RectShape(),
		};
		background.SetCornerRadius(HandlerHelper.DpToPixels(VirtualView!.CornerRadius));

		// The gradient is used only while a visible, non-transparent border is wanted. Otherwise a
		// flat tint is applied, picked for the view's drawable state at this moment.
		if (VirtualView.IsBorderVisible && VirtualView.BorderColor is not null &&
			VirtualView.BorderColor is not null && VirtualView.BorderColor != Colors.Transparent)
		{
			background.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
		}
		else
		{
			background.SetTint(BackgroundColorStateList.GetColorForState(PlatformView.GetDrawableState(), VirtualView.BackgroundColor.ToAndroid()));
		}

		PlatformView.Background = background;
	}

	protected void UpdateSecondaryBackgroundAndBorderColor()
	{
		// GradientDrawable takes the color state lists directly, so Android picks the stroke and
		// fill colors for focus, press and enabled states without a rebuild.
		var background = new GradientDrawable();
		background.SetCornerRadius(HandlerHelper.DpToPixels(VirtualView!.CornerRadius));
		background.SetStroke(HandlerHelper.DpToPixels(VirtualView.BorderWidth), BorderColorStateList);
		background.SetColor(BackgroundColorStateList);

		PlatformView.Background = background;
	}

	protected void UpdateScrolling()
	{
		HandleException(() =>
		{
			// The scrolling movement method lets long text scroll inside the editor rather than
			// growing it.
			PlatformView.OverScrollMode = OverScrollMode.Always;
			PlatformView.ScrollBarStyle = ScrollbarStyles.InsideInset;
			PlatformView.SetOnTouchListener(new DroidTouchListener());

			PlatformView.VerticalScrollBarEnabled = true;
			PlatformView.MovementMethod = global::Android.Text.Method.ScrollingMovementMethod.Instance;
			PlatformView.ScrollBarStyle = ScrollbarStyles.InsideInset;
		});
	}


	private class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
	{
		private readonly CustomEditor?    _virtualView;
		private readonly View             _control;
		private readonly ColorStateList   _backgroundColors;
		private readonly ColorStateList   _borderColors;

		public BottomBorderShaderFactory(CustomEditor? virtualView, View control, ColorStateList backgroundColors, ColorStateList borderColors)
		{
			_virtualView = virtualView;
			_control = control;
			_backgroundColors = backgroundColors;
			_borderColors = borderColors;
		}

		/// <summary>
		/// Example: BorderWidth 1 and Height 40 give a stop of 0.975. The background fills 0 to
		/// 0.975 and the border fills 0.975 to 1. Both colors share the stop, so the edge between
		/// them is sharp. A Height of 0 gives a stop of 1, which is all background.
		/// </summary>
		public override Shader Resize(int width, int height)
		{
			float stop = _virtualView!.Height == 0
				? 1
				: (float)(1 - _virtualView.BorderWidth / _virtualView.Height);
			// The colors are fixed for the drawable state at resize time, so a state change needs
			// a new drawable. Focus changes provide one through OnPropertyChanged.
			var   states          = _control.GetDrawableState();
			var backgroundColor = _backgroundColors.GetColorForState(states, _virtualView.BackgroundColor.ToAndroid());
			var strokeColor     = _borderColors.GetColorForState(states, Colors.Transparent.ToAndroid());
			return new global::Android.Graphics.LinearGradient(0, 0, 0, HandlerHelper.DpToPixels(_virtualView.Height),
				new[] { backgroundColor, backgroundColor, strokeColor, strokeColor },
				new[] { 0, stop, stop, 1 },
				Shader.TileMode.Clamp);
		}
	}

	public class DroidTouchListener : Java.Lang.Object, View.IOnTouchListener
	{
		public bool OnTouch(View? v, MotionEvent? e)
		{
			// This stops a scrolling parent from taking the gesture, so the editor's own text can
			// scroll.
			v?.Parent?.RequestDisallowInterceptTouchEvent(true);
			// The parent may intercept again only when both Action and ActionMasked have the Up
			// bit set.
			if ((((int)e!.Action & (int)MotionEventActions.Up) != 0) && ((int)e.ActionMasked & (int)MotionEventActions.Up) != 0)
			{
				v?.Parent?.RequestDisallowInterceptTouchEvent(false);
			}

			// Returning false leaves the event to the editor's normal handling.
			return false;
		}
	}

	/// <summary>
	/// A ColorStateList uses the first state set that matches, so focused entries come before plain
	/// enabled. For example, an enabled, focused editor gets BackgroundFocusedColor.
	/// </summary>
	protected ColorStateList? BackgroundColorStateList =>
		(ColorStateList)new ColorStateListBuilder(4)
		{
			[new[] { AndroidAttr.StateFocused, AndroidAttr.StatePressed }] = VirtualView!.BackgroundFocusedColor.ToNonNullable(),
			[new[] { AndroidAttr.StateFocused }]                           = VirtualView.BackgroundFocusedColor.ToNonNullable(),
			[new[] { AndroidAttr.StateEnabled }]                           = VirtualView.BackgroundColor.ToNonNullable(),
			[new[] { -AndroidAttr.StateEnabled }]                          = VirtualView.BackgroundDisabledColor.ToNonNullable(),
		};

	/// <summary>
	/// Pressed while enabled but unfocused resolves to Android_BorderPressedColor. A disabled view
	/// matches the negated entry before any enabled entry.
	/// </summary>
	protected ColorStateList? BorderColorStateList =>
		(ColorStateList)new ColorStateListBuilder(5)
		{
			[new[] { AndroidAttr.StateFocused, AndroidAttr.StatePressed }] = VirtualView!.Android_BorderFocusedPressedColor.ToNonNullable(),
			[new[] { AndroidAttr.StateFocused }]                           = VirtualView.BorderFocusedColor.ToNonNullable(),
			[new[] { -AndroidAttr.StateEnabled }]                          = VirtualView.BorderDisabledColor.ToNonNullable(),
			[new[] { AndroidAttr.StateEnabled, AndroidAttr.StatePressed }] = VirtualView.Android_BorderPressedColor.ToNonNullable(),
			[new[] { AndroidAttr.StateEnabled }]                           = VirtualView.BorderColor.ToNonNullable(),
		};

	protected void UpdateAccessibility()
	{
		HandleException(() =>
		{
			// Setting AutomationId raises another property change that comes back here. The empty
			// check then ends the loop.
			if (String.IsNullOrEmpty(VirtualView!.AutomationId))
			{
				VirtualView.AutomationId = VirtualView.GetAccessibilityValue()!;
			}
		});
	}
}
