/*
 * Controls Android system bars for a MAUI app: bar colours, light or dark status icons, overlay
 * versus opaque layout, full screen, and bar heights in dp. SetupStatusBarAsync is the entry
 * point. In overlay mode it lets content draw under the bars and returns top and bottom margins
 * equal to their heights, so pages can pad themselves. Window changes run on the main thread
 * through IThreadService, and most work is wrapped in the exception-handling service. Results
 * start at false or 0 and are set only when that work completes.
 */
using Android;
using Android.OS;
using Android.Views;
using Microsoft.Maui;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Enums;
using JalbeRa.Helpers;
using System;
using System.Threading.Tasks;
using static Microsoft.Maui.Controls.Compatibility.Platform.Android.ColorExtensions;

namespace JalbeRa.Services.Implementations
{
	public class SystemBarsService : ISystemBarsService
    {
        /// <summary>
        /// Both services are looked up from DependencyService on every access rather than cached.
        /// </summary>
        protected static IThreadService _threadService => DependencyService.Get<IThreadService>();
        private static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();

		public async Task<(Thickness topMargin, Thickness bottomMargin)> SetupStatusBarAsync(bool isOverlay, Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color android_navigationBarColor)
		{
			Thickness topMargin = 0;
			Thickness bottomMargin = 0;
			if (isOverlay)
			{
				// Margins become non-zero only when the overlay was applied, which is not the case
				// below API 23.
				if (await TryMakeStatusBarTransparentOverlayAsync(backgroundColor, foregroundColor, android_navigationBarColor))
				{
					topMargin = new Thickness(0, GetScreenTopMargin(), 0, 0);
					bottomMargin = new Thickness(0, 0, 0, GetScreenBottomMargin());
				}
			}
			else
			{
				await TryMakeStatusBarOpaqueAsync(backgroundColor, foregroundColor, android_navigationBarColor);
			}
			return (topMargin, bottomMargin);
		}

		public async Task<bool> TryMakeStatusBarTransparentOverlayAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color Android_navigationBarColor = null)
		{
			// The main-thread lambda sets success, and it is read only after both awaits finish.
			bool success = false;

			await _exceptionHandling.HandleAsync(async () =>
			{
				await _threadService.InvokeOnMainThreadAsync(() =>
				{
					if ((int)Build.VERSION.SdkInt >= 23)
					{
						var window = Platform.CurrentActivity.Window;
						window.AddFlags(WindowManagerFlags.DrawsSystemBarBackgrounds);
						// LayoutNoLimits lets window content extend under the status and
						// navigation bars; the opaque variant clears it again.
						window.AddFlags(WindowManagerFlags.LayoutNoLimits);

						// The navigation bar falls back to the status bar colour when no separate
						// colour is given.
						window.SetNavigationBarColor((Android_navigationBarColor != null ? Android_navigationBarColor : backgroundColor).ToAndroid());
						window.SetStatusBarColor(backgroundColor.ToAndroid());
						// SetStatusBarTextColor is async void and not awaited, so its own
						// main-thread dispatch may finish after this method returns.
						SetStatusBarTextColor(foregroundColor);
						window.DecorView.RequestApplyInsets();
						success = true;
					}
				});
			});
			return success;
		}

		public async Task<bool> TryMakeStatusBarOpaqueAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color Android_navigationBarColor)
		{
			bool success = false;

			await _exceptionHandling.HandleAsync(async () =>
			{
				await _threadService.InvokeOnMainThreadAsync(() =>
				{
					var window = Platform.CurrentActivity.Window;
					if ((int)Build.VERSION.SdkInt >= 23)
					{
						window.AddFlags(WindowManagerFlags.DrawsSystemBarBackgrounds);
						window.ClearFlags(WindowManagerFlags.LayoutNoLimits);

						window.SetNavigationBarColor((Android_navigationBarColor != null ? Android_navigationBarColor : backgroundColor).ToAndroid());
						window.SetStatusBarColor(backgroundColor.ToAndroid());
						SetStatusBarTextColor(foregroundColor);
						window.DecorView.RequestApplyInsets();
						success = true;
					}
					else
						window.SetStatusBarColor(Colors.Black.ToAndroid());
				});
			});
			return success;
		}

		private async void SetStatusBarTextColor(StatusBarTextStyleEnum statusBarTextStyleEnum)
		{
			await _exceptionHandling.HandleAsync(async () =>
			{
				await _threadService.InvokeOnMainThreadAsync(delegate
				{
					var window = Platform.CurrentActivity.Window;

					if (OperatingSystem.IsAndroidVersionAtLeast(23))
					{
						var wic = AndroidX.Core.View.WindowCompat.GetInsetsController(window, window.DecorView);
						// AppearanceLightStatusBars true gives dark icons for a light background,
						// so Dark maps to true.
						wic.AppearanceLightStatusBars = statusBarTextStyleEnum == StatusBarTextStyleEnum.Dark ? true : false;
					}
					else if ((int)Build.VERSION.SdkInt >= 23)
					{
						window.DecorView.SystemUiVisibility = statusBarTextStyleEnum == StatusBarTextStyleEnum.Dark ? (StatusBarVisibility)(SystemUiFlags.LightStatusBar | SystemUiFlags.LightNavigationBar) : StatusBarVisibility.Visible;
					}
				});
			});
		}

		/// <summary>
		/// Returns the height of the top status bar in dp
		/// </summary>
		/// <returns>The height of the top screen margin in dp</returns>
		public int GetScreenTopMargin()
		{
			int result = 0;

			_exceptionHandling.Handle(() =>
			{
				int statusHeight = 0;
				// The height comes from the platform's status_bar_height dimen resource in pixels;
				// if the resource is not found, 0 dp is returned.
				int resourceId = Platform.CurrentActivity.Resources.GetIdentifier("status_bar_height", "dimen", "android");
				if (resourceId > 0)
				{
					statusHeight = (int)Platform.CurrentActivity.Resources.GetDimension(resourceId);
				}
				result = HandlerHelper.PixelToDp(statusHeight);
			});

			return result;
		}

		public int GetScreenBottomMargin()
		{
			int result = 0;

			_exceptionHandling.Handle(() =>
			{
				// When ViewConfiguration reports a permanent menu key, the bottom margin stays 0.
				if (!Android_HasHardwareNavigationBar())
				{
					// API 30+ reads navigation bar insets ignoring visibility, so a hidden bar
					// still counts; API 23–29 use the decor view's stable bottom inset, and lower
					// versions stay 0.
					if ((int)Build.VERSION.SdkInt >= 30)
					{
						result = HandlerHelper.PixelToDp(Platform.CurrentActivity.WindowManager.CurrentWindowMetrics.WindowInsets.GetInsetsIgnoringVisibility(WindowInsets.Type.NavigationBars()).Bottom);
					}
					else if ((int)Build.VERSION.SdkInt >= 23)
					{
						var decorView = Platform.CurrentActivity.Window.DecorView;
						var insets = decorView.RootWindowInsets;

						result = HandlerHelper.PixelToDp(insets.StableInsetBottom);
					}
				}
			});

			return result;
		}

		public int GetScreenHeight()
		{
			int result = 0;

			_exceptionHandling.Handle(() =>
			{
				result = HandlerHelper.PixelToDp(Platform.CurrentActivity.Resources.DisplayMetrics.HeightPixels);
			});

			return result;
		}

		public async Task Android_KeepOnlyOneNavigationBar()
		{
			await _exceptionHandling.HandleAsync(async () =>
			{
				await _threadService.InvokeOnMainThreadAsync(() =>
				{
					// On API 29+ with a permanent menu key, the on-screen navigation bar is hidden
					// through the window's insets controller.
					if ((int)Build.VERSION.SdkInt >= 29)
					{
						if (Android_HasHardwareNavigationBar())
						{
							var window = Platform.CurrentActivity.Window;
							window.InsetsController.Hide(WindowInsets.Type.NavigationBars());
						}
					}
				});
			});
		}

		private static bool Android_HasHardwareNavigationBar()
		{
			bool result = ViewConfiguration.Get(Platform.AppContext).HasPermanentMenuKey;
			return result;
		}

		/// <summary>
		/// Toggles the full-screen window flag directly, without the main-thread dispatch or
		/// exception handling used elsewhere.
		/// </summary>
		public void HideStatusBar()
		{
			Platform.CurrentActivity.Window.AddFlags(WindowManagerFlags.Fullscreen);
		}

		public void ShowStatusBar()
		{
			Platform.CurrentActivity.Window.ClearFlags(WindowManagerFlags.Fullscreen);
		}
	}
}
