/*
 * A MAUI Application subclass that holds status-bar and navigation-bar settings as bindable
 * properties, together with the top and bottom margins the system-bars service reports. When a
 * page appears, pages implementing IHandleStatusBars set up the bars themselves, and any other
 * page except a NavigationPage resets them to the property defaults. ConfigureStatusBarsAsync runs
 * its work under one lock and calls the service only when a setting differs from the stored one.
 * After that call it stores the returned margins and their combination. The negated margins follow
 * TopMargin and BottomMargin through bindings made in the constructor.
 */
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Definitions;
using JalbeRa.Enums;
using JalbeRa.Helpers;
using JalbeRa.Services;
using System.ComponentModel;

namespace JalbeRa
{
	public class CustomApplication : Application
	{
#pragma warning disable CS0618 // Type or member is obsolete
#pragma warning disable CS0612
		private static readonly BindableProperty TopMarginProperty = BindableProperty<CustomApplication>.Create(x => x.TopMargin, BindingMode.OneWay);
		[Obsolete]
		private static readonly BindableProperty TopMarginNegatedProperty = BindableProperty<CustomApplication>.Create(x => x.TopMarginNegated, BindingMode.OneWay);
		private static readonly BindableProperty BottomMarginProperty = BindableProperty<CustomApplication>.Create(x => x.BottomMargin, BindingMode.OneWay);
		[Obsolete]
		private static readonly BindableProperty BottomMarginNegatedProperty = BindableProperty<CustomApplication>.Create(x => x.BottomMarginNegated, BindingMode.OneWay);
		private static readonly BindableProperty TopAndBottomMarginProperty = BindableProperty<CustomApplication>.Create(x => x.TopAndBottomMargin, BindingMode.OneWay);

		/// <summary>
		/// These default values are also what ResetStatusBarsAsync reads back, so changing a
		/// default here changes the reset state.
		/// </summary>
		internal static readonly BindableProperty StatusBarForegroundColorProperty = BindableProperty<CustomApplication>.Create(x => x.StatusBarForegroundColor, BindingMode.OneWay, defaultValue: StatusBarTextStyleEnum.Dark);
		internal static readonly BindableProperty StatusBarBackgroundColorProperty = BindableProperty<CustomApplication>.Create(x => x.StatusBarBackgroundColor, BindingMode.OneWay, defaultValue: Colors.White);
		internal static readonly BindableProperty DrawUnderSystemBarsProperty = BindableProperty<CustomApplication>.Create(x => x.DrawUnderSystemBars, BindingMode.OneWay, defaultValue: false);
		internal static readonly BindableProperty AndroidNavigationBarColorProperty = BindableProperty<CustomApplication>.Create(x => x.AndroidNavigationBarColor, BindingMode.OneWay, defaultValue: Colors.White);

		/// <summary>
		/// Held across the whole compare, service call and margin update in
		/// ConfigureStatusBarsAsync, so overlapping calls do not interleave these steps.
		/// </summary>
		private readonly AsyncLock _lock = new AsyncLock(1);

		/// <summary>
		/// Resolved from DependencyService's global instance on every access rather than cached in
		/// a field.
		/// </summary>
		protected static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>(DependencyFetchTarget.GlobalInstance);
		protected static ISystemBarsService _systemBarsService => DependencyService.Get<ISystemBarsService>(DependencyFetchTarget.GlobalInstance);

		public CustomApplication()
		{
			PageAppearing += OnPageAppearing;
			// Each negated margin is derived, never set directly: a TopMargin with Top 24 becomes
			// (0, -24, 0, 0), and a BottomMargin with Bottom 16 becomes (0, 0, 0, -16).
			this.SetBinding(TopMarginNegatedProperty, m => m.TopMargin, m => new Thickness(0, -m.Top, 0, 0), BindingMode.OneWay);
			this.SetBinding(BottomMarginNegatedProperty, m => m.BottomMargin, m => new Thickness(0, 0, 0, -m.Bottom), BindingMode.OneWay);
		}
#pragma warning restore CS0612
#pragma warning restore CS0618 // Type or member is obsolete

		/// <summary>
		/// A NavigationPage matches neither branch, so its appearing leaves the bars as they are.
		/// </summary>
		private async void OnPageAppearing(object sender, Page e)
		{
			if (e is IHandleStatusBars handle)
			{
				await handle.SetupStatusBars();
			}
			else if (e is not NavigationPage)
			{
				await this.ResetStatusBarsAsync();
			}
		}

		public Thickness TopMargin
		{
			get => (Thickness)GetValue(TopMarginProperty);
			set => SetValue(TopMarginProperty, value);
		}

#pragma warning disable CS0612
		[Obsolete]
		public Thickness TopMarginNegated
		{
			get => (Thickness)GetValue(TopMarginNegatedProperty);
			set => SetValue(TopMarginNegatedProperty, value);
		}
#pragma warning restore CS0612

		public Thickness BottomMargin
		{
			get => (Thickness)GetValue(BottomMarginProperty);
			set => SetValue(BottomMarginProperty, value);
		}

#pragma warning disable CS0612
		[Obsolete]
		public Thickness BottomMarginNegated
		{
			get => (Thickness)GetValue(BottomMarginNegatedProperty);
			set => SetValue(BottomMarginNegatedProperty, value);
		}
#pragma warning restore CS0612

		public Thickness TopAndBottomMargin
		{
			get => (Thickness)GetValue(TopAndBottomMarginProperty);
			set => SetValue(TopAndBottomMarginProperty, value);
		}

		public StatusBarTextStyleEnum StatusBarForegroundColor
		{
			get => (StatusBarTextStyleEnum)GetValue(StatusBarForegroundColorProperty);
			set => SetValue(StatusBarForegroundColorProperty, value);
		}

		public Color StatusBarBackgroundColor
		{
			get => (Color)GetValue(StatusBarBackgroundColorProperty);
			set => SetValue(StatusBarBackgroundColorProperty, value);
		}

		public Color AndroidNavigationBarColor
		{
			get => (Color)GetValue(AndroidNavigationBarColorProperty);
			set => SetValue(AndroidNavigationBarColorProperty, value);
		}

		public bool DrawUnderSystemBars
		{
			get => (bool)GetValue(DrawUnderSystemBarsProperty);
			set => SetValue(DrawUnderSystemBarsProperty, value);
		}

		/// <summary>
		/// A caller that omits the navigation bar color passes null, and null is stored and sent to
		/// the service as it stands.
		/// </summary>
		public async Task ConfigureStatusBarsAsync(bool drawUnder, Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color android_navigationBarColor = null)
		{
			await _exceptions.HandleAsync(async () =>
			{
				using (await _lock.LockAsync())
				{
					var oldStatusBarForegroundColor = StatusBarForegroundColor;
					var oldStatusBarBackgroundColor = StatusBarBackgroundColor;
					var oldDrawUnderSystemBars = DrawUnderSystemBars;
					var oldAndroidNavigationBarColor = AndroidNavigationBarColor;

					// When all four values equal the stored ones, nothing is written and the
					// service is not called, so the margins keep their previous values.
					if (oldStatusBarForegroundColor != foregroundColor || oldStatusBarBackgroundColor != backgroundColor || (oldDrawUnderSystemBars != drawUnder) || oldAndroidNavigationBarColor != android_navigationBarColor)
					{
						StatusBarForegroundColor = foregroundColor;
						StatusBarBackgroundColor = backgroundColor;
						DrawUnderSystemBars = drawUnder;
						AndroidNavigationBarColor = android_navigationBarColor;

						// The properties are written before this call, so the service receives the
						// new settings. Item1 of the result becomes the top margin and Item2 the
						// bottom margin.
						var result = await _systemBarsService.SetupStatusBarAsync(DrawUnderSystemBars, StatusBarBackgroundColor, StatusBarForegroundColor, AndroidNavigationBarColor);

						TopMargin = result.Item1;
						BottomMargin = result.Item2;
						// Computed only after both parts are stored, so all three margins come
						// from the same service result.
						TopAndBottomMargin = TopMargin.Add(BottomMargin);
					}
				}
			});
		}

		/// <summary>
		/// Reads the defaults declared above: no drawing under the bars, a white background and
		/// dark text. The navigation bar color is left out, so it becomes null.
		/// </summary>
		public async Task ResetStatusBarsAsync()
		{
			await this.ConfigureStatusBarsAsync(
				(bool)DrawUnderSystemBarsProperty.DefaultValue,
				(Color)StatusBarBackgroundColorProperty.DefaultValue,
				(StatusBarTextStyleEnum)StatusBarForegroundColorProperty.DefaultValue
			);
		}
	}
}
